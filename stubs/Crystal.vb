' STAND-IN: CrystalRuntime.Application, in place of the Crystal Reports runtime (RDC) driven by late
' binding: only what the core calls (OpenReport; a report's RecordSelectionFormula,
' Database.LogOnServer, ExportOptions, Export and PrintOut). A report file is plain text: a
' "Title:" line, a "Fields:" line of comma-separated field names, optional "User:" and "Password:"
' lines (the data then asks for that logon), then one record a line, comma-separated. A page shows
' the title, the field names and up to PageRecords records. A record selection formula compares one
' field with a number or a quoted text: {Table.Field} op value, op one of = <> < > <= >=.
' PrintOut prints pages startPage to stopPage (0: first, last) to the default printer; Export writes
' a PDF disk file through PostScript and Ghostscript (the gs program).
<System.Runtime.InteropServices.ProgId("CrystalRuntime.Application")>
Public Class CrystalApplication
    Public Function OpenReport(ByVal strFile As String, Optional ByVal intOpenMethod As Integer = 0) As CrystalReport
        Return New CrystalReport(IO.File.ReadAllLines(strFile))
    End Function
End Class

Public Class CrystalReport
    Public Const PageRecords As Integer = 20
    Public Property RecordSelectionFormula As String = ""
    Public ReadOnly Property ExportOptions As New CrystalExportOptions
    Private ReadOnly Header As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Records As New List(Of String)
    Private LogOn As String = vbLf

    Friend Sub New(ByVal lines() As String)
        For Each line As String In lines
            Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(line, "^(Title|Fields|User|Password):\s*(.*)$")
            If m.Success Then
                Header(m.Groups(1).Value) = m.Groups(2).Value
            ElseIf line.Trim() <> "" Then
                Records.Add(line)
            End If
        Next
    End Sub

    Public ReadOnly Property Database As CrystalReport
        Get
            Return Me
        End Get
    End Property

    Public Sub LogOnServer(ByVal strDllName As String, ByVal strServerName As String, Optional ByVal strDatabaseName As String = "", Optional ByVal strUserID As String = "", Optional ByVal strPassword As String = "")
        LogOn = strUserID & vbLf & strPassword
    End Sub

    Public Sub PrintOut(Optional ByVal blnPromptUser As Boolean = True, Optional ByVal intCopies As Integer = 1, Optional ByVal blnCollated As Boolean = True, Optional ByVal intStartPage As Integer = 0, Optional ByVal intStopPage As Integer = 0)
        Printer(intStartPage, intStopPage).Print()
    End Sub

    ' Only DestinationType 1 (crEDTDiskFile) with FormatType 31 (crEFTPortableDocFormat).
    Public Sub Export(Optional ByVal blnPromptUser As Boolean = True)
        If ExportOptions.DestinationType <> 1 OrElse ExportOptions.FormatType <> 31 Then Throw New NotSupportedException("Only an export to a PDF disk file is supported.")
        Dim ps As String = IO.Path.GetTempFileName()
        Try
            Printer(0, 0).Print(ps)
            Dim gs As Process = Process.Start(New ProcessStartInfo("gs", "-q -dNOPAUSE -dBATCH -dSAFER -sDEVICE=pdfwrite -sOutputFile=""" & ExportOptions.DiskFileName & """ """ & ps & """") With {.UseShellExecute = False})
            gs.WaitForExit()
            If gs.ExitCode <> 0 Then Throw New Exception("Ghostscript failed to export " & ExportOptions.DiskFileName & ".")
        Finally
            IO.File.Delete(ps)
        End Try
    End Sub

    ' The selected records, PageRecords a page, pages intStart to intStop.
    Private Function Printer(ByVal intStart As Integer, ByVal intStop As Integer) As StandInPrinter
        If Header.ContainsKey("Password") AndAlso LogOn <> Header("User") & vbLf & Header("Password") Then Throw New UnauthorizedAccessException("Logon failed.")
        Dim selected As List(Of String) = Records.FindAll(AddressOf Selects)
        Dim pages As Integer = Math.Max(1, (selected.Count + PageRecords - 1) \ PageRecords)
        If intStart < 1 Then intStart = 1
        If intStop < 1 OrElse intStop > pages Then intStop = pages
        Dim result As New StandInPrinter
        For page As Integer = intStart To intStop
            Dim rows As List(Of String) = selected.GetRange((page - 1) * PageRecords, Math.Min(PageRecords, selected.Count - (page - 1) * PageRecords))
            result.AddPage(Header("Title") & vbLf & vbLf & Header("Fields") & vbLf & String.Join(vbLf, rows), "", "Page " & page)
        Next
        Return result
    End Function

    Private Function Selects(ByVal record As String) As Boolean
        If RecordSelectionFormula = "" Then Return True
        Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(RecordSelectionFormula, "^\s*\{(?:[^}]*\.)?([^}.]+)\}\s*(<>|<=|>=|=|<|>)\s*(.+?)\s*$")
        Dim field As Integer = Array.FindIndex(Header("Fields").Split(","c), Function(f) f.Trim().Equals(m.Groups(1).Value, StringComparison.OrdinalIgnoreCase))
        If Not m.Success OrElse field < 0 Then Throw New ArgumentException("Error in formula: " & RecordSelectionFormula)
        Dim value As String = m.Groups(3).Value
        Dim cell As String = record.Split(","c)(field).Trim()
        Dim c As Integer
        If value.StartsWith("""") OrElse value.StartsWith("'") Then c = String.CompareOrdinal(cell, value.Substring(1, value.Length - 2)) Else c = Val(cell).CompareTo(Val(value))
        Select Case m.Groups(2).Value
            Case "=" : Return c = 0
            Case "<>" : Return c <> 0
            Case "<" : Return c < 0
            Case ">" : Return c > 0
            Case "<=" : Return c <= 0
            Case Else : Return c >= 0
        End Select
    End Function
End Class

Public Class CrystalExportOptions
    Public Property DestinationType As Integer
    Public Property FormatType As Integer
    Public Property DiskFileName As String = ""
End Class
