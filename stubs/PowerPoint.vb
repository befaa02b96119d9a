' STAND-IN: PowerPoint.Application, in place of Microsoft PowerPoint driven through COM. Only what
' PDFCreate calls: Presentations.Open, PrintOptions (PrintHiddenSlides, PrintColorType),
' PrintOut, Close and Quit. A presentation is plain text whose slides are its blocks between
' blank lines; a slide whose first line is "(hidden)" is a hidden slide. It prints the slides
' From to To through StandInPrinter, landscape, one slide a page, in colour (dark blue) or black.

<Runtime.InteropServices.ProgId("PowerPoint.Application")>
Public Class PowerPointApplication
    Public Presentations As New PowerPointPresentations

    Public Sub Quit()
    End Sub
End Class

Public Class PowerPointPresentations
    Public Function Open(ByVal FileName As String, Optional ByVal WithWindow As Boolean = True) As PowerPointPresentation
        Return New PowerPointPresentation With {.FileName = FileName}
    End Function
End Class

Public Class PowerPointPresentation
    Public FileName As String
    Public PrintOptions As New PowerPointPrintOptions

    ' From, To: the first and last slide (omitted: from the first, to the last). PrintToFile: the file.
    Public Sub PrintOut(Optional ByVal From As Integer = 0, Optional ByVal [To] As Integer = 0, Optional ByVal PrintToFile As String = "")
        Dim printer As New StandInPrinter With {.Landscape = True, .Font = New Font("Arial", 20), .TextColor = If(PrintOptions.PrintColorType = 1, Color.DarkBlue, Color.Black)}
        OfficePages.PrintBlocks(printer, FileName, From, [To], PrintToFile, If(PrintOptions.PrintHiddenSlides, Nothing, "(hidden)"))
    End Sub

    Public Sub Close()
    End Sub
End Class

' PrintColorType: 1 ppPrintColor, 2 ppPrintBlackAndWhite.
Public Class PowerPointPrintOptions
    Public PrintHiddenSlides As Boolean
    Public PrintColorType As Integer = 1
End Class
