''' <summary>
''' Checks that bookmarks, notes, document info and a watermark written into a PostScript file
''' survive when Ghostscript turns it into a PDF. Each test makes a PS file, by the printer class or
''' by HandMadePS, applies the marking calls to that file, and only then converts it with ToPDF. The
''' results are read three ways: the outline through pdftohtml, the document info through pdfinfo,
''' and the raw PDF objects by regular expressions, with PageRef and PageObject locating a page's
''' object. Table turns pipe-separated rows into the seven-column bookmark array, and Dispose
''' removes each instance's folder.
''' </summary>
Public Class MarksTests
    Implements IDisposable
    Private ReadOnly oPDF As New GardeVel.PDFCreate
    ''' <summary>
    ''' A GUID folder per instance keeps tests from sharing files.
    ''' </summary>
    Private ReadOnly Folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "marks-" & Guid.NewGuid().ToString("N"))).FullName

    <Fact>
    Public Sub Button20MarksTheWordPrintout()
        Dim ps As String = IO.Path.Combine(Folder, "debug.ps")
        Dim printer As New StandInPrinter
        For i As Integer = 1 To 5
            printer.AddPage("Page " & i)
        Next
        printer.Print(ps)
        ' Button 20's array, row by row.
        oPDF.SetBookmarks(ps, Table("Bookmark1|1|200|800||3|[1 0 0]", "Bookmark2|2|200|800|1|3|[1 0 0]", "Bookmark2 Child|3|200|800|2|1|[.32 .55 1]",
            "Child1 of Bookmark2 Child|4|200|800||2|[0 .5 .5]", "Child2 of Bookmark2 Child|5|200|800||2|[0 .5 .5]", "Sample Vendor|http://www.samplevendor.example|||||[0 .5 .5]"),
            True, 2, 0, 400, GardeVel.PDFCreate.FitPageType.pdoFitPageHeight)
        ' ChrW(92) & "n" puts a literal backslash-n in the note, which must come out as a \r line
        ' break in /Contents.
        oPDF.SetNote(ps, "This is a " & ChrW(92) & "ntest note.", {"400", "550", "500", "650"}, 1, False, {"1", "1", "0.5"}, "John Doe")
        oPDF.SetDocumentInfo(ps, "My PDF File", "Sample Vendor", "Subject goes here", "keyword1 keyword2 keyword3")
        oPDF.SetRotatedWatermark(ps, "This is a" & vbCrLf & "multiple line" & vbCrLf & "watermark", "Helvetica", 7, True, True, 0.85, 0.5)
        ' Conversion comes after every marking call, because those calls edit the PS file itself.
        Dim pdf As String = ToPDF(ps)

        ' The fifth cell is the child count: Bookmark2's 1 nests Bookmark2 Child, whose 2 nests
        ' the next two rows, and the web row, having no page, is listed without one.
        Assert.Equal("<outline><item page=""1"">Bookmark1</item><item page=""2"">Bookmark2</item><outline><item page=""3"">Bookmark2 Child</item>" &
            "<outline><item page=""4"">Child1 of Bookmark2 Child</item><item page=""5"">Child2 of Bookmark2 Child</item></outline></outline>" &
            "<item>Sample Vendor</item></outline>", Outline(pdf))
        Dim raw As String = PdfText(pdf)
        ' A URL in the page cell becomes a URI action, and the colour .5 is written as 0.5.
        Assert.Matches("/Title\(Sample Vendor\)\s*/C \[0 0.5 0.5\]\s*/A<</S/URI\s*/URI\(http://www.samplevendor.example\)", raw)
        ' The sixth cell shows up as /F, and the pdoFitPageHeight default gives /FitV with the
        ' row's x value of 200.
        Assert.Matches("/Title\(Bookmark2 Child\)\s*/F 1\s*/C \[0.32 0.55 1\]\s*/Dest \[" & PageRef(raw, 3) & " 0 R /FitV 200\]", raw)
        ' The opening view uses page 2 and the first coordinate, 0, with the same fit.
        Assert.Contains("/OpenAction [" & PageRef(raw, 2) & " 0 R /FitV 0]", raw)
        Assert.Contains("/Annots", PageObject(raw, 1))
        Assert.Matches("/Rect \[400 550 500 650\]\s*/Open false\s*/C \[1 1 0.5\]\s*/T\(John Doe\)\s*/Contents\(This is a \\rtest note\.\)", raw)
        Dim info As String = Run("pdfinfo", pdf)
        Assert.Matches("Title: +My PDF File\nSubject: +Subject goes here\nKeywords: +keyword1 keyword2 keyword3\nAuthor: +Sample Vendor\n", info)
        Assert.Matches("Pages: +5\n[\s\S]*Page rot: +0\n", info)
        ' The %d in the output name makes txtwrite write one text file per page.
        AppState.GhostscriptNative.RunGhostscript("-q", "-dNOPAUSE", "-dBATCH", "-sDEVICE=txtwrite", "-sOutputFile=" & IO.Path.Combine(Folder, "p%d.txt"), pdf)
        For i As Integer = 1 To 5
            ' Whitespace runs are collapsed so the three watermark lines compare as single-spaced
            ' words.
            Dim words As String = Text.RegularExpressions.Regex.Replace(IO.File.ReadAllText(IO.Path.Combine(Folder, "p" & i & ".txt")), "\s+", " ")
            Assert.Equal(" Page " & i & " This is a multiple line watermark ", words)
        Next
    End Sub

    <Fact>
    Public Sub BookmarksNestByChildCountLinkWebAddressesAndClearOnRequest()
        Dim ps As String = HandMadePS(True)
        ' The next call passes True, which clears earlier bookmarks, so Old must not appear in the
        ' outline.
        oPDF.SetBookmarks(ps, Table("Old|1"), False, 1, 0, 0, GardeVel.PDFCreate.FitPageType.pdoFitPageNone)
        ' Top's child count of 2 nests the web row and Third, while Second goes back to the top
        ' level.
        oPDF.SetBookmarks(ps, Table("Top|1|||2", "Web (a) \ b|http://example.test/?q=(c)", "Third|3|10|700|||[0 0 1]", "Second|2|50|"), True, 3, 0, 500, GardeVel.PDFCreate.FitPageType.pdoFitPageWidth)
        ' False keeps the existing bookmarks and appends Extra at the top level.
        oPDF.SetBookmarks(ps, Table("Extra|3|20|600"), False, 2, 30, 400, GardeVel.PDFCreate.FitPageType.pdoFitActualSize)
        Dim pdf As String = ToPDF(ps)
        Assert.Equal("<outline><item page=""1"">Top</item><outline><item>Web (a) \ b</item><item page=""3"">Third</item></outline>" &
            "<item page=""2"">Second</item><item page=""3"">Extra</item></outline>", Outline(pdf))
        Dim raw As String = PdfText(pdf)
        ' Parentheses inside the URI string are escaped with backslashes.
        Assert.Contains("/URI(http://example.test/?q=\(c\))", raw)
        Assert.Matches("/Title\(Third\)\s*/C \[0 0 1\]\s*/Dest \[" & PageRef(raw, 3) & " 0 R /FitH 700\]", raw)
        ' Second has an x value but an empty y, and /FitH takes y, so the destination reads null.
        Assert.Matches("/Title\(Second\)\s*/Dest \[" & PageRef(raw, 2) & " 0 R /FitH null\]", raw)
        ' pdoFitActualSize writes /XYZ with the row's x and y and a zoom of 1.
        Assert.Matches("/Title\(Extra\)\s*/Dest \[" & PageRef(raw, 3) & " 0 R /XYZ 20 600 1\]", raw)
        ' The last call's opening view wins.
        Assert.Contains("/OpenAction [" & PageRef(raw, 2) & " 0 R /XYZ 30 400 1]", raw)
    End Sub

    <Fact>
    Public Sub NoteTextEscapesParenthesesAndBackslashesAndBreaksAtBackslashN()
        ' A PS file without page comments: the marks go after its first line.
        Dim ps As String = HandMadePS(False)
        ' Expected escaping: "(" becomes "\(", a backslash is doubled (5\3 becomes 5\\3), and \n
        ' becomes \r; True writes /Open true.
        oPDF.SetNote(ps, "Sum (net) 5\3\nnext line", {"10", "20", "110", "120"}, 2, True, {"0", "0.5", "1"}, "Doe (QA)")
        Dim raw As String = PdfText(ToPDF(ps))
        Assert.DoesNotContain("/Annots", PageObject(raw, 1))
        Assert.Contains("/Annots", PageObject(raw, 2))
        Assert.Matches("/Rect \[10 20 110 120\]\s*/Open true\s*/C \[0 0.5 1\]\s*/T\(Doe \\\(QA\\\)\)\s*/Contents\(Sum \\\(net\\\) 5\\\\3\\rnext line\)", raw)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Deletes the folder recursively after each test, since xUnit disposes each test's
        ' instance.
        IO.Directory.Delete(Folder, True)
    End Sub

    ' Rows as "|"-separated cells into the 7-column array.
    Private Shared Function Table(ByVal ParamArray rows() As String) As String(,)
        ' Always seven columns; cells a row leaves out stay Nothing, so "Old|1" fills only the
        ' title and page.
        Dim cells(rows.Length - 1, 6) As String
        For i As Integer = 0 To rows.Length - 1
            Dim parts() As String = rows(i).Split("|"c)
            For j As Integer = 0 To parts.Length - 1
                cells(i, j) = parts(j)
            Next
        Next
        Return cells
    End Function

    Private Function HandMadePS(ByVal blnPageComments As Boolean) As String
        Dim ps As String = IO.Path.Combine(Folder, "hand.ps")
        Dim body As String = "%!PS-Adobe-3.0" & vbLf
        For i As Integer = 1 To 3
            ' The %%Page comments are optional here; the note test relies on their absence.
            If blnPageComments Then body &= "%%Page: " & i & " " & i & vbLf
            body &= "/Helvetica findfont 12 scalefont setfont 72 700 moveto (Page " & i & ") show showpage" & vbLf
        Next
        IO.File.WriteAllText(ps, body & "%%EOF" & vbLf)
        Return ps
    End Function

    Private Function ToPDF(ByVal ps As String) As String
        Dim pdf As String = IO.Path.ChangeExtension(ps, ".pdf")
        AppState.GhostscriptNative.RunGhostscript("-q", "-dNOPAUSE", "-dBATCH", "-dSAFER", "-sDEVICE=pdfwrite", "-sOutputFile=" & pdf, ps)
        Return pdf
    End Function

    Private Shared Function PdfText(ByVal pdf As String) As String
        ' Reads the raw bytes as text so the PDF object syntax can be matched by regular
        ' expressions.
        Return IO.File.ReadAllText(pdf, Text.Encoding.GetEncoding(28591))
    End Function

    ' The object number of page n (from 1), and that page's object.
    Private Shared Function PageRef(ByVal raw As String, ByVal n As Integer) As String
        ' Skips n - 1 references in the /Kids array and captures the next one, so n = 3 skips two
        ' and returns the third page's object number.
        Return Text.RegularExpressions.Regex.Match(raw, "/Type /Pages /Kids \[\s*(?:\d+ 0 R\s*){" & n - 1 & "}(\d+) 0 R").Groups(1).Value
    End Function

    Private Shared Function PageObject(ByVal raw As String, ByVal n As Integer) As String
        ' The lookbehind keeps 3 from matching inside 13, and the lazy match stops at that
        ' object's first endobj.
        Return Text.RegularExpressions.Regex.Match(raw, "(?<!\d)" & PageRef(raw, n) & " 0 obj[\s\S]*?endobj").Value
    End Function

    ' The outline as pdftohtml lists it, one line.
    Private Shared Function Outline(ByVal pdf As String) As String
        Dim xml As String = Run("pdftohtml", "-xml -i -stdout " & pdf).Replace(vbLf, "")
        ' The 10 is the length of "</outline>", so the substring runs from the first opening tag
        ' to the end of the last closing tag.
        Return xml.Substring(xml.IndexOf("<outline>"), xml.LastIndexOf("</outline>") + 10 - xml.IndexOf("<outline>"))
    End Function
End Class
