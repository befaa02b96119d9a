' STAND-IN: Visio.InvisibleApp, in place of Microsoft Visio (without a window) driven through COM.
' Only what PDFCreate calls: Documents.Open, Document.Print, Document.Close and Quit. A drawing is
' plain text whose pages are its blocks between blank lines. Like Visio, it prints only to the
' default printer: StandInPrinter with no file named, whose "Print to File" dialog the sender answers.

<Runtime.InteropServices.ProgId("Visio.InvisibleApp")>
Public Class VisioApplication
    Public Documents As New VisioDocuments

    Public Sub Quit()
    End Sub
End Class

Public Class VisioDocuments
    Public Function Open(ByVal FileName As String) As VisioDocument
        Return New VisioDocument With {.FileName = FileName}
    End Function
End Class

Public Class VisioDocument
    Public FileName As String

    Public Sub Print()
        OfficePages.PrintBlocks(New StandInPrinter With {.Landscape = True, .Font = New Font("Courier New", 12)}, FileName, 0, 0, "")
    End Sub

    Public Sub Close()
    End Sub
End Class
