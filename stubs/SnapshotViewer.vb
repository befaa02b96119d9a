' STAND-IN: the Snapshot Viewer control (snapview.ocx), in place of the ActiveX control that a
' caller puts on its form and hands to CreatePDFfromSnapshotFile: only what the core calls
' (SnapshotPath, PrintSnapshot). A snapshot file is plain text whose pages are blocks split by
' blank lines; PrintSnapshot prints them to the default printer.
Public Class SnapshotViewer
    Public Property SnapshotPath As String = ""

    Public Sub PrintSnapshot(Optional ByVal blnShowPrintDialog As Boolean = True)
        Dim printer As New StandInPrinter
        For Each block As String In Text.RegularExpressions.Regex.Split(IO.File.ReadAllText(SnapshotPath).Replace(vbCr, "").Trim(), "\n\s*\n")
            printer.AddPage(block)
        Next
        printer.Print()
    End Sub
End Class
