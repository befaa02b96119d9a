' STAND-IN helper, for the Office host stand-ins (Word.vb, Excel.vb, PowerPoint.vb, Publisher.vb,
' Visio.vb) in place of the page layout of those programs: it splits a plain-text source into
' blocks (pages, slides, drawing pages: the text between blank lines) and tells how many lines
' of the printer stand-in's font fit on one of its pages, so that a host can cut its pages to fit.

Public Module OfficePages
    ' The blocks of a text: its parts between blank lines.
    Public Function Blocks(ByVal strText As String) As List(Of String)
        Dim result As New List(Of String)
        For Each block As String In Text.RegularExpressions.Regex.Split(strText.Replace(vbCr, ""), "\n\s*\n")
            If block.Trim() <> "" Then result.Add(block.Trim(ChrW(10)))
        Next
        Return result
    End Function

    ' The lines of each block, cut into pages of at most perPage lines.
    Public Function Cut(ByVal blocks As IEnumerable(Of String), ByVal perPage As Integer) As List(Of String)
        Dim pages As New List(Of String)
        For Each block As String In blocks
            Dim lines() As String = block.Split(ChrW(10))
            For i As Integer = 0 To lines.Length - 1 Step perPage
                pages.Add(String.Join(vbLf, lines, i, Math.Min(perPage, lines.Length - i)))
            Next
        Next
        Return pages
    End Function

    ' Points in hundredths of an inch, the unit of the printer's margins.
    Public Function Hundredths(ByVal sngPoints As Single) As Integer
        Return CInt(sngPoints * 100 / 72)
    End Function

    ' The printable area of the printer's pages, in points (as StandInPrinter lays them out).
    Public Function Area(ByVal printer As StandInPrinter) As SizeF
        Dim paper As PaperSize = New PrinterSettings().DefaultPageSettings.PaperSize
        Dim width As Integer = If(printer.Landscape, paper.Height, paper.Width)
        Dim height As Integer = If(printer.Landscape, paper.Width, paper.Height)
        Return New SizeF((width - printer.Margins.Left - printer.Margins.Right) * 0.72F, (height - printer.Margins.Top - printer.Margins.Bottom) * 0.72F)
    End Function

    Public Function LinesPerPage(ByVal printer As StandInPrinter) As Integer
        Return Math.Max(1, CInt(Math.Floor(Area(printer).Height / printer.Font.GetHeight(72))))
    End Function

    ' The width of a line in the font, in points.
    Public Function TextWidth(ByVal strText As String, ByVal f As Font) As Single
        Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp)
            g.PageUnit = GraphicsUnit.Point
            Return g.MeasureString(strText, f).Width
        End Using
    End Function

    ' Prints blocks intFrom to intTo (1-based; 0: from the first, to the last) of a plain-text
    ' source, each on pages of its own, to strFile, or with no file to the printer's dialog.
    ' Blocks whose first line is strSkipMark are left out.
    Public Sub PrintBlocks(ByVal printer As StandInPrinter, ByVal strSource As String, ByVal intFrom As Integer, ByVal intTo As Integer, ByVal strFile As String, Optional ByVal strSkipMark As String = Nothing)
        Dim all As List(Of String) = Blocks(IO.File.ReadAllText(strSource))
        Dim chosen As New List(Of String)
        For n As Integer = Math.Max(intFrom, 1) To If(intTo > 0, Math.Min(intTo, all.Count), all.Count)
            If strSkipMark Is Nothing OrElse all(n - 1).Split(ChrW(10))(0).Trim() <> strSkipMark Then chosen.Add(all(n - 1))
        Next
        For Each page As String In Cut(chosen, LinesPerPage(printer))
            printer.AddPage(page)
        Next
        printer.Print(strFile)
    End Sub
End Module
