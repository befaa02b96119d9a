' Word, text file, Excel, PowerPoint, Publisher and Visio jobs through the host stand-ins, called
' as the Demo calls them, on the Demo's samples; and the rules: page lists, range choice, header
' and footer codes, fitting, multi-sheet arrays, hidden slides.

Public Class OfficeTests
    Private Const Printer As String = "Generic PostScript Printer"
    Private ReadOnly Samples As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "Demo", "samples"))
    Private ReadOnly Work As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "OfficeTests")).FullName
    Private ReadOnly oPDF As New GardeVel.PDFCreate

    ' The text of a PS or PDF file (one page of it, if asked), by Ghostscript's txtwrite.
    Private Function TextOf(ByVal strFile As String, Optional ByVal intPage As Integer = 0) As String
        Dim pages As String() = If(intPage > 0, New String() {"-dFirstPage=" & intPage, "-dLastPage=" & intPage}, New String() {})
        AppState.GhostscriptNative.RunGhostscript(New String() {"-q", "-dNOPAUSE", "-dBATCH", "-dSAFER", "-sDEVICE=txtwrite", "-sOutputFile=" & Out("text.txt")}.Concat(pages).Concat({strFile}).ToArray())
        Return IO.File.ReadAllText(Out("text.txt"))
    End Function

    Private Function Sample(ByVal strName As String) As String
        Return IO.Path.Combine(Samples, strName)
    End Function

    Private Function Out(ByVal strName As String) As String
        Return IO.Path.Combine(Work, strName)
    End Function

    <Fact>
    Public Sub WordPrintsThePagesListedWithPageNumbers()
        ' Button 13's page list, with page numbers centred in the footer, none on the first page.
        Assert.Equal(6, oPDF.CreatePDFfromWord(Out("word.pdf"), Sample("debug.doc"), Printer, "", "", "1, 3, 6-8, 10", False, True, False, GardeVel.PDFCreate.AlignType.pdoAlignCenter, False))
        Dim text As String = TextOf(Out("word.pdf"))
        For Each n As Integer In {1, 3, 6, 7, 8, 10}
            Assert.Contains("page " & n & ":", text)
        Next
        For Each n As Integer In {2, 4, 5, 9, 11}
            Assert.DoesNotContain("page " & n & ":", text)
        Next
        Assert.DoesNotMatch("(?m)^\s*1\s*$", TextOf(Out("word.pdf"), 1))
        Assert.Matches("(?m)^\s*10\s*$", TextOf(Out("word.pdf"), 6))
    End Sub

    <Fact>
    Public Sub TextFileFlowsOverPagesWithPageNumbers()
        Dim lines As String() = Enumerable.Range(1, 150).Select(Function(i) "line " & i).ToArray()
        IO.File.WriteAllLines(Out("long.txt"), lines)
        ' Button 7's call, with page numbers.
        Dim pages As Integer = oPDF.CreatePDFfromTextFile(Out("text.pdf"), Out("long.txt"), Printer, False, "arial", True, 10, RGB(0, 0, 255), False, False, True, False, GardeVel.PDFCreate.AlignType.pdoAlignCenter, 0, 0, 0, 0, True)
        Assert.True(pages >= 2)
        Assert.Contains("LINE 150", TextOf(Out("text.pdf"), pages))
        Assert.Matches("(?m)^\s*2\s*$", TextOf(Out("text.pdf"), 2))
    End Sub

    <Fact>
    Public Sub ExcelFitsTheNamedRangeOnOnePageWithHeaderAndFooterCodes()
        ' Button 4's call: 91 rows and a header row fit on one page.
        Assert.Equal(1, oPDF.CreatePDFfromExcel(Out("excel.pdf"), Sample("sample.xls"), 1, "Calc_Range", Printer, "", "", False, False, "Page &P", GardeVel.PDFCreate.AlignType.pdoAlignCenter, "&D &T", GardeVel.PDFCreate.AlignType.pdoAlignLeft, 1, 0.5, 0, 1, 0, 0, 1))
        Dim text As String = TextOf(Out("excel.pdf"))
        Assert.Contains("Page 1", text)
        Assert.Contains(Now.ToShortDateString(), text)
        Assert.Contains("2006-11-30", text)
        ' Without fitting the same range takes two pages; &N is the page count.
        Assert.Equal(2, oPDF.CreatePDFfromExcel(Out("excel2.pdf"), Sample("sample.xls"), "Sales", "Calc_Range", Printer, "", "", False, False, "", GardeVel.PDFCreate.AlignType.pdoAlignCenter, "Page &P of &N", GardeVel.PDFCreate.AlignType.pdoAlignRight, 0, 0, 0, 0, 0, 0, 0))
        Assert.Contains("Page 2 of 2", TextOf(Out("excel2.pdf"), 2))
    End Sub

    <Fact>
    Public Sub ExcelRangeIsANameAnAddressOrTheWholeSheet()
        Dim ps As String = Out("range.ps")
        oPDF.CreatePSfromExcel(ps, Sample("sample.xls"), 1, "October", Printer, "", "")
        Assert.Contains("2006-10-01", TextOf(ps))
        Assert.DoesNotContain("2006-09-30", TextOf(ps))
        oPDF.CreatePSfromExcel(ps, Sample("sample.xls"), 2, "B1:C2", Printer, "", "")
        Assert.Matches("Code\s+Qty", TextOf(ps))
        Assert.DoesNotContain("Price", TextOf(ps))
        oPDF.CreatePSfromExcel(ps, Sample("sample.xls"), "Summary", "", Printer, "", "")
        Assert.Contains("November", TextOf(ps))
        Assert.ThrowsAny(Of Exception)(Sub() oPDF.CreatePSfromExcel(ps, Sample("sample.xls"), 1, "NoSuchName", Printer, "", ""))
    End Sub

    <Fact>
    Public Sub MultiExcelPrintsOneBlockPerEntryIntoOnePDF()
        ' Button 11's arrays: October on sheet 1, all of sheet 2 (whatever the range), Calc_Range
        ' of sheet 3; fitting never enlarges, so sheet 2 keeps three pages.
        Dim pages As Integer = oPDF.CreatePDFfromMultiExcel(Out("multi.pdf"), Sample("sample.xls"), New Short() {1, 2, 3}, New String() {"October", "A1:A2", "Calc_Range"}, Printer, "", "", False, New Boolean() {False, True, False}, "Page &P", GardeVel.PDFCreate.AlignType.pdoAlignCenter, "&D &T", GardeVel.PDFCreate.AlignType.pdoAlignLeft, 1, 0.5, 0, 1, 0, 0, New Integer() {1, 4, 8})
        Assert.Equal(5, pages)
        Assert.Contains("2006-10-31", TextOf(Out("multi.pdf"), 1))
        Assert.Contains("C1131", TextOf(Out("multi.pdf"), 4))
        Assert.Contains("November", TextOf(Out("multi.pdf"), 5))
    End Sub

    <Fact>
    Public Sub PowerPointPrintsTheSlidesAskedAndHiddenOnesOnlyIfAsked()
        Assert.Equal(4, oPDF.CreatePDFfromPowerPoint(Out("ppt.pdf"), Sample("file.ppt"), Printer, 0, 0, False, False))
        Assert.Equal(2, oPDF.CreatePDFfromPowerPoint(Out("ppt.pdf"), Sample("file.ppt"), Printer, 2, 3, False, True))
        Assert.Contains("Slide 3", TextOf(Out("ppt.pdf"), 2))
        Assert.Equal(5, oPDF.CreatePDFfromPowerPoint(Out("ppt.pdf"), Sample("file.ppt"), Printer, 0, 0, True, False))
    End Sub

    <Fact>
    Public Sub PublisherAndVisioPrintTheirPages()
        Assert.Equal(2, oPDF.CreatePDFfromPub(Out("pub.pdf"), Sample("file.pub"), Printer))
        Assert.Contains("Spring Fair", TextOf(Out("pub.pdf")))
        ' Visio prints only to the default printer: the sender answers the "Print to File" dialog.
        Assert.Equal(2, oPDF.CreatePDFfromVisio(Out("vsd.pdf"), Sample("bflowcht.vsd"), Printer, ""))
        Assert.Contains("Send the invoice", TextOf(Out("vsd.pdf"), 2))
    End Sub
End Class
