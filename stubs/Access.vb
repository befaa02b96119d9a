' STAND-IN: Access.Application, in place of Microsoft Access driven by late binding: only what the
' core calls (OpenCurrentDatabase, DoCmd.OpenReport, CloseCurrentDatabase, Quit). The database is a
' SQLite file (Author.mdb) read through Mono.Data.Sqlite. A REPORT named R prints the rows of table
' (or view) R under its column names. A filter name names a saved query (a SQLite view) whose rows
' are printed in place of the table's, and a where condition is SQL put after WHERE. The database has
' no password, so a password given is not checked (as Access does for such a database). OpenReport
' in the normal view prints to the default printer (the printer stand-in, with no file named).
<System.Runtime.InteropServices.ProgId("Access.Application")>
Public Class AccessApplication
    Private Connection As Mono.Data.Sqlite.SqliteConnection

    Public Sub OpenCurrentDatabase(ByVal strFile As String, Optional ByVal blnExclusive As Boolean = False, Optional ByVal strPassword As String = "")
        Connection = New Mono.Data.Sqlite.SqliteConnection("Data Source=" & strFile & ";FailIfMissing=True")
        Connection.Open()
    End Sub

    Public ReadOnly Property DoCmd As AccessApplication
        Get
            Return Me
        End Get
    End Property

    ' View 0 is acViewNormal, the one that prints.
    Public Sub OpenReport(ByVal strReportName As String, Optional ByVal intView As Integer = 0, Optional ByVal strFilterName As String = "", Optional ByVal strWhereCondition As String = "")
        If intView <> 0 Then Return
        Dim sql As String = "SELECT * FROM [" & IIf(strFilterName <> "", strFilterName, strReportName) & "]"
        If strWhereCondition <> "" Then sql &= " WHERE " & strWhereCondition
        Dim rows As New List(Of String())
        Using command As New Mono.Data.Sqlite.SqliteCommand(sql, Connection), reader As Mono.Data.Sqlite.SqliteDataReader = command.ExecuteReader()
            Dim row(reader.FieldCount - 1) As String
            For i As Integer = 0 To row.Length - 1
                row(i) = reader.GetName(i)
            Next
            rows.Add(row)
            Do While reader.Read()
                ReDim row(reader.FieldCount - 1)
                For i As Integer = 0 To row.Length - 1
                    row(i) = reader(i).ToString()
                Next
                rows.Add(row)
            Loop
        End Using
        Dim text As New Text.StringBuilder(strReportName & vbLf & vbLf)
        For Each row As String() In rows
            For i As Integer = 0 To row.Length - 1
                Dim width As Integer = 0
                For Each r As String() In rows
                    width = Math.Max(width, r(i).Length)
                Next
                text.Append(row(i).PadRight(width + 2))
            Next
            text.Append(vbLf)
        Next
        Dim printer As New StandInPrinter
        printer.AddPage(text.ToString().TrimEnd(), "", Now.ToLongDateString())
        printer.Print()
    End Sub

    Public Sub CloseCurrentDatabase()
        Connection.Close()
    End Sub

    Public Sub Quit(Optional ByVal intOption As Integer = 0)
        If Connection IsNot Nothing Then Connection.Close()
    End Sub
End Class
