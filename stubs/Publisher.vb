' STAND-IN: Publisher.Application, in place of Microsoft Publisher driven through COM. Only what
' PDFCreate calls: Open, Document.PrintOut, Document.Close and Quit. A publication is plain text
' whose pages are its blocks between blank lines; it prints them through StandInPrinter.

<Runtime.InteropServices.ProgId("Publisher.Application")>
Public Class PublisherApplication
    Public Function Open(ByVal Filename As String) As PublisherDocument
        Return New PublisherDocument With {.FileName = Filename}
    End Function

    Public Sub Quit()
    End Sub
End Class

Public Class PublisherDocument
    Public FileName As String

    ' PrintToFile: the file to print to (none: the printer's dialog asks for one).
    Public Sub PrintOut(Optional ByVal From As Integer = 0, Optional ByVal [To] As Integer = 0, Optional ByVal PrintToFile As String = "")
        OfficePages.PrintBlocks(New StandInPrinter With {.Font = New Font("Arial", 14)}, FileName, From, [To], PrintToFile)
    End Sub

    Public Sub Close()
    End Sub
End Class
