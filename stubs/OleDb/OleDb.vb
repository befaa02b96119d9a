' STAND-IN: the Jet OLE DB provider (System.Data.OleDb with Microsoft.Jet.OLEDB.4.0), in place of
' Mono's System.Data.OleDb, which throws "not implemented" (and whose finalizer then ends the
' process). The Demo compiles it when not built on Windows. It hands on to SQLite through
' Mono.Data.Sqlite, so the connection string's Data Source names a SQLite file (Author.mdb). Only
' what the Demo's Form1 calls.
Namespace Global.System.Data.OleDb
    Public Class OleDbConnection
        Friend ReadOnly Inner As Mono.Data.Sqlite.SqliteConnection

        Public Sub New(ByVal strConnection As String)
            Dim builder As New Global.System.Data.Common.DbConnectionStringBuilder With {.ConnectionString = strConnection}
            Inner = New Mono.Data.Sqlite.SqliteConnection("Data Source=" & CStr(builder("Data Source")) & ";FailIfMissing=True")
        End Sub

        Public Sub Open()
            Inner.Open()
        End Sub

        Public Sub Close()
            Inner.Close()
        End Sub

        Public ReadOnly Property State As Global.System.Data.ConnectionState
            Get
                Return Inner.State
            End Get
        End Property
    End Class

    Public Class OleDbCommand
        Private ReadOnly Inner As Mono.Data.Sqlite.SqliteCommand

        Public Sub New(ByVal strSql As String, ByVal connection As OleDbConnection)
            Inner = New Mono.Data.Sqlite.SqliteCommand(strSql, connection.Inner)
        End Sub

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(Inner.ExecuteReader())
        End Function
    End Class

    Public Class OleDbDataReader
        Private ReadOnly Inner As Mono.Data.Sqlite.SqliteDataReader

        Friend Sub New(ByVal reader As Mono.Data.Sqlite.SqliteDataReader)
            Inner = reader
        End Sub

        Public ReadOnly Property FieldCount As Integer
            Get
                Return Inner.FieldCount
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal strName As String) As Object
            Get
                Return Inner(strName)
            End Get
        End Property

        Public ReadOnly Property IsClosed As Boolean
            Get
                Return Inner.IsClosed
            End Get
        End Property

        Public Function Read() As Boolean
            Return Inner.Read()
        End Function

        Public Sub Close()
            Inner.Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly Inner As Mono.Data.Sqlite.SqliteDataAdapter

        Public Sub New(ByVal strSql As String, ByVal connection As OleDbConnection)
            Inner = New Mono.Data.Sqlite.SqliteDataAdapter(strSql, connection.Inner)
        End Sub

        Public Function Fill(ByVal dataSet As Global.System.Data.DataSet, ByVal strTable As String) As Integer
            Return Inner.Fill(dataSet, strTable)
        End Function
    End Class
End Namespace
