' Access, Crystal Reports, AutoCAD, Internet Explorer and the Snapshot viewer, through their stand-ins.
Public Class HostsTests
    Private Const Printer As String = "Generic PostScript Printer"
    ''' <summary>
    ''' The folder name is fixed, so every run shares it and each output PDF is overwritten by the
    ''' next job that uses the same name.
    ''' </summary>
    Private ReadOnly Dir As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "hosts-tests")).FullName
    Private ReadOnly oPDF As New PDFCreate

    ''' <summary>
    ''' Walks four folders up from the test binary's base directory into Demo/samples, so these
    ''' tests depend on that folder layout.
    ''' </summary>
    Private Shared Function Sample(ByVal strName As String) As String
        Return IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../Demo/samples", strName))
    End Function

    Private Function Pdf(ByVal strName As String) As String
        Return IO.Path.Combine(Dir, strName & ".pdf")
    End Function

    ''' <summary>
    ''' The "-" argument makes pdftotext write to standard output, which Run captures together with
    ''' any error text.
    ''' </summary>
    Private Shared Function PdfText(ByVal strPDF As String) As String
        Return Run("pdftotext", """" & strPDF & """ -")
    End Function

    <Fact>
    Public Sub AccessReportPrintsRowsOfTheSavedQueryThatMeetTheWhereCondition()
        Dim db As String = IO.Path.Combine(Dir, "filter.mdb")
        ' The view added next goes into this copy, so the sample database stays unchanged; True
        ' lets a copy from an earlier run be replaced.
        IO.File.Copy(Sample("Author.mdb"), db, True)
        ' Adds through sqlite3 a saved query of authors born 1950 to 1959, passed below as the
        ' report's filter.
        Run("sqlite3", """" & db & """ ""CREATE VIEW Fifties AS SELECT * FROM Authors WHERE [Year Born] BETWEEN 1950 AND 1959""")
        ' The saved query and the where condition AU_ID > 5 both apply, so Thiel and Ingham must
        ' pass both filters while Lloyd and Sydow each fail at least one.
        Assert.Equal(1, oPDF.CreatePDFfromAccessReport(Pdf("access"), db, "Authors", Printer, "", "Fifties", "AU_ID > 5", ""))
        Dim text As String = PdfText(Pdf("access"))
        Assert.Contains("Year Born", text)
        Assert.Contains("Thiel", text)
        Assert.Contains("Ingham", text)
        Assert.DoesNotContain("Lloyd", text)
        Assert.DoesNotContain("Sydow", text)
    End Sub

    <Fact>
    Public Sub MultiAccessReportPutsEachReportInOnePDF()
        Assert.Equal(2, oPDF.CreatePDFfromMultiAccessReport(Pdf("multiaccess"), Sample("Author.mdb"), New String() {"Authors", "Sales"}, Printer, "", ""))
        Dim text As String = PdfText(Pdf("multiaccess"))
        ' The Authors report's text must come before the Sales report's text, so reports are
        ' appended in the order of the array.
        Assert.True(text.IndexOf("Jacobs") < text.IndexOf("Macintosh Revealed"))
    End Sub

    <Fact>
    Public Sub CrystalExportKeepsTheSelectedRecordsAndAsksForTheLogon()
        ' A Crystal record selection formula; only East rows may reach the PDF.
        oPDF.CreatePDFfromCrystalReport(Pdf("crystal"), Sample("chart.rpt"), "{Sales.Region} = ""East""", "", "")
        Dim text As String = PdfText(Pdf("crystal"))
        Assert.Contains("75323", text)
        Assert.DoesNotContain("West", text)
        oPDF.CreatePDFfromCrystalReport(Pdf("crystal"), Sample("chart.rpt"), "{Sales.Sales} >= 46981", "", "")
        text = PdfText(Pdf("crystal"))
        Assert.Contains("46981", text)
        Assert.DoesNotContain("30577", text)
        Dim rpt As String = IO.Path.Combine(Dir, "logon.rpt")
        ' A report file in the plain line format the report host reads: title, fields, stored user
        ' and password, then one record per line.
        IO.File.WriteAllText(rpt, "Title: T" & vbLf & "Fields: A" & vbLf & "User: sa" & vbLf & "Password: pw" & vbLf & "1" & vbLf)
        ' The password differs from the one stored in the file, so the export must fail; any
        ' exception type is accepted.
        Assert.ThrowsAny(Of Exception)(Sub() oPDF.CreatePDFfromCrystalReport(Pdf("logon"), rpt, "", "sa", "wrong"))
        oPDF.CreatePDFfromCrystalReport(Pdf("logon"), rpt, "", "sa", "pw")
        Assert.Equal(1, oPDF.GetTotalPages(Pdf("logon")))
    End Sub

    <Fact>
    Public Sub CrystalPrintingPrintsThePageRangeOnly()
        Dim rpt As String = IO.Path.Combine(Dir, "long.rpt")
        IO.File.WriteAllText(rpt, "Title: Numbers" & vbLf & "Fields: N" & vbLf & String.Join(vbLf, Enumerable.Range(1, 50).Select(Function(i) "record " & i)))
        ' Fifty records make three pages of 20, 20 and 10, so pages 2 to 3 hold records 21 to 50
        ' and the call returns 2.
        Assert.Equal(2, oPDF.CreatePDFfromCrystalReport2(Pdf("range"), rpt, Printer, "", 2, 3))
        Dim text As String = PdfText(Pdf("range"))
        Assert.Contains("record 21" & vbLf, text)
        Assert.Contains("record 50", text)
        Assert.DoesNotContain("record 20" & vbLf, text)
        ' An end page of 0 means print to the last page, so starting at 3 gives one page; 0 and 0
        ' below print all three.
        Assert.Equal(1, oPDF.CreatePDFfromCrystalReport2(Pdf("range"), rpt, Printer, "", 3, 0))
        Assert.Equal(3, oPDF.CreatePDFfromCrystalReport2(Pdf("range"), rpt, Printer, "", 0, 0))
    End Sub

    <Fact>
    Public Sub AutoCADPlotsLayoutsByNameOrNumber()
        ' The layout name is matched despite its lower case here.
        Assert.Equal(1, oPDF.CreatePDFfromAutoCAD(Pdf("dwg"), Sample("HelloWorld.dwg"), "layout1", Printer, ""))
        Assert.Contains("sheet 1 of 2", PdfText(Pdf("dwg")))
        ' An index and a name can be mixed in one array; the layouts print in array order, and the
        ' page printed for index 0 is not the "sheet 1 of 2" layout.
        Assert.Equal(2, oPDF.CreatePDFfromMultiAutoCAD(Pdf("dwg"), Sample("HelloWorld.dwg"), New Object() {0, "Layout2"}, Printer, ""))
        Dim text As String = PdfText(Pdf("dwg"))
        Assert.True(text.IndexOf("HELLO WORLD") < text.IndexOf("sheet 2 of 2"))
        Assert.DoesNotContain("sheet 1 of 2", text)
        ' Layout number 3 is out of range for this drawing, so the call must throw.
        Assert.ThrowsAny(Of Exception)(Sub() oPDF.CreatePDFfromAutoCAD(Pdf("dwg"), Sample("HelloWorld.dwg"), 3, Printer, ""))
    End Sub

    <Fact>
    Public Sub WebPagePrintsItsTextWithOrWithoutHeaderAndFooter()
        Dim page As String = IO.Path.Combine(Dir, "page.html")
        IO.File.WriteAllText(page, "<html><head><title>Quarterly</title><style>p {color: red}</style></head><body><h1>Results</h1><p>Sales rose &amp; costs fell.</p></body></html>")
        ' With True the title and the file path are printed as header and footer; the style rule
        ' is never printed and &amp; comes out as &.
        Assert.Equal(1, oPDF.CreatePDFfromWebPage(Pdf("web"), page, Printer, True))
        Dim text As String = PdfText(Pdf("web"))
        Assert.Contains("Sales rose & costs fell.", text)
        Assert.Contains("Quarterly", text)
        Assert.Contains(page, text)
        Assert.DoesNotContain("color", text)
        oPDF.CreatePDFfromWebPage(Pdf("web"), page, Printer, False)
        Assert.DoesNotContain("Quarterly", PdfText(Pdf("web")))
        ' No server listens on port 1, yet a PDF is still made, holding the browser's error page.
        oPDF.CreatePDFfromWebPage(Pdf("web"), "http://127.0.0.1:1/", Printer, True)
        Assert.Contains("cannot display the webpage", PdfText(Pdf("web")))
    End Sub

    <Fact>
    Public Sub SnapshotFilePrintsThroughTheViewerHandedIn()
        Dim snp As String = IO.Path.Combine(Dir, "report.snp")
        IO.File.WriteAllText(snp, "Invoice 1" & vbLf & vbLf & "Invoice 2" & vbLf)
        ' The call uses the viewer object passed in; the blank line in the file splits it into two
        ' pages.
        Assert.Equal(2, oPDF.CreatePDFfromSnapshotFile(New SnapshotViewer, Pdf("snp"), snp, Printer, ""))
        Assert.Contains("Invoice 2", PdfText(Pdf("snp")))
    End Sub
End Class
