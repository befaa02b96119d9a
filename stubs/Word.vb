' STAND-IN: Word.Application, in place of Microsoft Word driven through COM. Only what PDFCreate
' calls: Documents.Open, a document's PageSetup, Content.Font and Content.ParagraphFormat,
' Sections(1).Headers(1)/Footers(1).PageNumbers.Add, PrintOut, and Quit. A document is plain
' text whose pages are its blocks between blank lines (a page too long for the paper goes on over
' more pages); a file opened as text (Format:=wdOpenFormatText) flows over as many pages as its
' lines need. It prints through StandInPrinter with the font, colour, alignment, orientation,
' margins, pages and page numbers set. Passwords are taken and not checked (plain text has none).

<Runtime.InteropServices.ProgId("Word.Application")>
Public Class WordApplication
    Public Documents As New WordDocuments

    Public Function InchesToPoints(ByVal Inches As Single) As Single
        Return Inches * 72
    End Function

    Public Sub Quit(Optional ByVal SaveChanges As Object = Nothing)
    End Sub
End Class

Public Class WordDocuments
    Public Function Open(ByVal FileName As String, Optional ByVal Format As Integer = 0, Optional ByVal PasswordDocument As String = "", Optional ByVal WritePasswordDocument As String = "") As WordDocument
        Return New WordDocument With {.Text = IO.File.ReadAllText(FileName), .AsText = (Format = 4)}
    End Function
End Class

Public Class WordDocument
    Public Text As String
    Public AsText As Boolean
    Public PageSetup As New WordPageSetup
    Public Content As New WordRange
    Private ReadOnly Section As New WordSection

    Public Function Sections(ByVal Index As Integer) As WordSection
        Return Section
    End Function

    ' Range: 0 all pages, 4 (wdPrintRangeOfPages) the pages listed in Pages ("1, 3, 6-8, 10").
    Public Sub PrintOut(Optional ByVal Background As Boolean = True, Optional ByVal Range As Integer = 0, Optional ByVal OutputFileName As String = "", Optional ByVal Pages As String = "", Optional ByVal PrintToFile As Boolean = False)
        Dim f As WordFont = Content.Font
        Dim style As FontStyle = If(f.Bold, FontStyle.Bold, 0) Or If(f.Italic, FontStyle.Italic, 0) Or If(f.Underline <> 0, FontStyle.Underline, 0) Or If(f.StrikeThrough, FontStyle.Strikeout, 0)
        Dim printer As New StandInPrinter With {
            .Font = New Font(f.Name, f.Size, style), .TextColor = ColorTranslator.FromOle(f.Color),
            .Alignment = CType(Content.ParagraphFormat.Alignment, StringAlignment), .Landscape = (PageSetup.Orientation = 1),
            .Margins = New Margins(Hundredths(PageSetup.LeftMargin), Hundredths(PageSetup.RightMargin), Hundredths(PageSetup.TopMargin), Hundredths(PageSetup.BottomMargin))}
        Dim numbers As WordPageNumbers = If(Section.Header.PageNumbers.Added, Section.Header.PageNumbers, Section.Footer.PageNumbers)
        printer.HeaderAlignment = CType(Math.Min(numbers.Alignment, 2), StringAlignment)
        printer.FooterAlignment = printer.HeaderAlignment
        Dim source As String = If(f.AllCaps, Text.ToUpper(), Text)
        Dim all As List(Of String) = OfficePages.Cut(If(AsText, New List(Of String) From {source.Replace(vbCr, "")}, OfficePages.Blocks(source)), OfficePages.LinesPerPage(printer))
        Dim chosen As List(Of Integer) = If(Range = 4, PageList(Pages), Nothing)
        For n As Integer = 1 To all.Count
            If chosen IsNot Nothing AndAlso Not chosen.Contains(n) Then Continue For
            Dim number As String = If(numbers.Added AndAlso (n > 1 OrElse numbers.FirstPage), CStr(n), "")
            printer.AddPage(all(n - 1), If(numbers Is Section.Header.PageNumbers, number, ""), If(numbers Is Section.Footer.PageNumbers, number, ""))
        Next
        printer.Print(If(PrintToFile, OutputFileName, ""))
    End Sub

    ' The page numbers of a list such as "1, 3, 6-8, 10".
    Public Shared Function PageList(ByVal strPages As String) As List(Of Integer)
        Dim result As New List(Of Integer)
        For Each part As String In strPages.Split(","c)
            Dim ends() As String = part.Split("-"c)
            For n As Integer = CInt(ends(0)) To CInt(ends(ends.Length - 1))
                result.Add(n)
            Next
        Next
        Return result
    End Function
End Class

' In points; Word's own margins: 1 inch at top and bottom, 1.25 inches at the sides.
Public Class WordPageSetup
    Public Orientation As Integer
    Public TopMargin As Single = 72, BottomMargin As Single = 72, LeftMargin As Single = 90, RightMargin As Single = 90
End Class

Public Class WordRange
    Public Font As New WordFont
    Public ParagraphFormat As New WordParagraphFormat
End Class

Public Class WordFont
    Public Name As String = "Times New Roman"
    Public Size As Single = 12
    Public Color As Integer
    Public Bold, Italic, StrikeThrough, AllCaps As Boolean
    Public Underline As Integer
End Class

Public Class WordParagraphFormat
    Public Alignment As Integer
End Class

Public Class WordSection
    Public Header As New WordHeaderFooter, Footer As New WordHeaderFooter

    Public Function Headers(ByVal Index As Integer) As WordHeaderFooter
        Return Header
    End Function

    Public Function Footers(ByVal Index As Integer) As WordHeaderFooter
        Return Footer
    End Function
End Class

Public Class WordHeaderFooter
    Public PageNumbers As New WordPageNumbers
End Class

Public Class WordPageNumbers
    Public Added As Boolean
    Public Alignment As Integer = 2
    Public FirstPage As Boolean = True

    Public Sub Add(Optional ByVal PageNumberAlignment As Integer = 2, Optional ByVal FirstPage As Boolean = True)
        Added = True
        Alignment = PageNumberAlignment
        Me.FirstPage = FirstPage
    End Sub
End Class
