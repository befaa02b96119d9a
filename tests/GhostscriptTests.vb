''' <summary>
''' Tests PDFCreate's PostScript-to-PDF, merge, page count, PNG and print calls. Each test writes
''' small PostScript inputs into this instance's temporary folder, runs a PDFCreate method, and
''' checks the output with pdftotext and pdfinfo through Run. Tests that set password, permission or
''' version properties call ResetPDFProperties in Finally, so later calls on the same object write
''' unencrypted output.
''' </summary>
Public Class GhostscriptTests
    ''' <summary>
    ''' The GUID gives each test class instance its own folder, and xUnit creates a new instance for
    ''' each test, so file names like a.pdf never clash between tests.
    ''' </summary>
    Private ReadOnly Dir As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "gs" & Guid.NewGuid().ToString("N"))).FullName

    ' A PS file of n pages of 200 x 100 points, page i showing "<name> page i".
    Private Function MakePS(ByVal name As String, ByVal n As Integer) As String
        ' The file lands in Dir as name.ps. MakePS("A", 3) gives three 200 x 100 point pages
        ' reading "A page 1" to "A page 3", and the counter goes through a 3-character string.
        Dim f As String = IO.Path.Combine(Dir, name & ".ps")
        IO.File.WriteAllText(f, "%!PS" & vbLf & "<< /PageSize [200 100] >> setpagedevice /Helvetica findfont 12 scalefont setfont" & vbLf &
            "1 1 " & n & " { 10 50 moveto (" & name & " page ) show 3 string cvs show showpage } for" & vbLf)
        Return f
    End Function

    ''' <summary>
    ''' Only joins the name with Dir; it neither creates nor checks the file.
    ''' </summary>
    Private Function F(ByVal name As String) As String
        Return IO.Path.Combine(Dir, name)
    End Function

    <Fact>
    Public Sub CreatePDFfromPSReturnsPageCount()
        Dim oPDF As New PDFCreate
        ' The return value is the page count of the written PDF, which is 3 here because MakePS
        ' made three pages.
        Assert.Equal(3, oPDF.CreatePDFfromPS(F("a.pdf"), MakePS("A", 3)))
        Assert.Contains("A page 3", Run("pdftotext", F("a.pdf") & " -"))
    End Sub

    <Fact>
    Public Sub CreatePDFfromMultiPSKeepsOrderAndRaisesPDFEvents()
        Dim oPDF As New PDFCreate
        Dim seen As New Collections.Generic.List(Of String)
        ' Only the PDF start and done events are expected in seen; the StartCreatingPS handler
        ' adds "ps", so the exact array check fails if that event fires.
        AddHandler oPDF.StartCreatingPDF, Sub(pdf, printer, doc) seen.Add("start " & IO.Path.GetFileName(pdf))
        AddHandler oPDF.DoneCreatingPDF, Sub(cancel, pdf, printer, doc) seen.Add("done " & IO.Path.GetFileName(pdf))
        AddHandler oPDF.StartCreatingPS, Sub(ps) seen.Add("ps")
        ' 1 + 2 = 3 pages, and the text must follow the array order, B before A.
        Assert.Equal(3, oPDF.CreatePDFfromMultiPS(F("m.pdf"), New String() {MakePS("B", 1), MakePS("A", 2)}))
        Assert.Equal(New String() {"start m.pdf", "done m.pdf"}, seen.ToArray())
        Assert.Matches("B page 1\s+A page 1\s+A page 2", Run("pdftotext", F("m.pdf") & " -"))
    End Sub

    <Fact>
    Public Sub CreatePDFfromMultiPDFReadsInputsEncryptedWithPDFPassword()
        Dim oPDF As New PDFCreate
        ' Written before PDFPassword is set, so plain.pdf is unencrypted while enc.pdf is
        ' encrypted with "secret".
        oPDF.CreatePDFfromPS(F("plain.pdf"), MakePS("P", 1))
        oPDF.PDFPassword = "secret"
        Try
            oPDF.CreatePDFfromPS(F("enc.pdf"), MakePS("E", 2))
            ' The merge reads enc.pdf with PDFPassword, and its output is encrypted too, so
            ' pdfinfo without a password reports "Incorrect password".
            Assert.Equal(3, oPDF.CreatePDFfromMultiPDF(F("both.pdf"), New Object() {F("enc.pdf"), F("plain.pdf")}))
            Assert.Contains("Incorrect password", Run("pdfinfo", F("both.pdf")))
            Assert.Matches("E page 1\s+E page 2\s+P page 1", Run("pdftotext", "-upw secret " & F("both.pdf") & " -"))
        Finally
            oPDF.ResetPDFProperties()
        End Try
    End Sub

    <Fact>
    Public Sub SortByNameOrdersMultiPDFinDirRowsByFileName()
        ' CreatePDFfromMultiPDFinDir's table (name, size, time) and sort; the method itself stops
        ' at a hidden string before it lists the folder.
        Dim rows(,) As Object = {{"c.pdf", 1L, Now}, {"a.pdf", 3L, Now}, {"b.pdf", 2L, Now}}
        Dim names() As String = {"c.pdf", "a.pdf", "b.pdf"}
        ' Array.Sort reorders names along with the keys 0 to 2. Sorting by size (1, 3, 2) would
        ' give c, b, a, so only a name sort passes.
        Array.Sort(New Integer() {0, 1, 2}, names, New ArrayComparison.LateBoundArrayComparer(rows))
        Assert.Equal(New String() {"a.pdf", "b.pdf", "c.pdf"}, names)
    End Sub

    <Fact>
    Public Sub GetTotalPagesCountsEncryptedPDFOnlyWithItsPassword()
        Dim oPDF As New PDFCreate
        ' The path climbs four folders from the test binaries to the sample file.
        Assert.Equal(1, oPDF.GetTotalPages(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../Demo/samples/pdfcnet.pdf")))
        oPDF.PDFPassword = "secret"
        Try
            Assert.Equal(4, oPDF.CreatePDFfromPS(F("enc.pdf"), MakePS("E", 4)))
            Assert.Equal(4, oPDF.GetTotalPages(F("enc.pdf")))
        Finally
            oPDF.ResetPDFProperties()
        End Try
        ' After the reset PDFPassword no longer holds "secret", so reading enc.pdf throws.
        Assert.ThrowsAny(Of Exception)(Function() oPDF.GetTotalPages(F("enc.pdf")))
    End Sub

    <Fact>
    Public Sub CreatePNGfromPDFWritesOnePNGPerPageAtResolution()
        Dim oPDF As New PDFCreate
        oPDF.CreatePDFfromPS(F("a.pdf"), MakePS("A", 3))
        ' Pages 2 to 3 at 144 dpi are written as page1.png and page2.png, numbered from 1 in the
        ' output. The one-page call writes one.png with no number.
        oPDF.CreatePNGfromPDF(F("a.pdf"), F("page.png"), 2, 3, 144)
        oPDF.CreatePNGfromPDF(F("a.pdf"), F("one.png"), 1, 1, 72)
        Assert.Equal(New String() {"one.png", "page1.png", "page2.png"}, Array.ConvertAll(IO.Directory.GetFiles(Dir, "*.png"), Function(p) IO.Path.GetFileName(p)).OrderBy(Function(p) p).ToArray())
        Using img As Drawing.Image = Drawing.Image.FromFile(F("page2.png"))
            ' A 200 x 100 point page at 144 dpi is 200 * 144 / 72 = 400 by 200 pixels.
            Assert.Equal(New Drawing.Size(400, 200), img.Size)
        End Using
        Using img As Drawing.Image = Drawing.Image.FromFile(F("one.png"))
            Assert.Equal(New Drawing.Size(200, 100), img.Size)
        End Using
    End Sub

    <Fact>
    Public Sub PDFSettingsReachTheOutputAndResetClearsThem()
        Dim oPDF As New PDFCreate
        Dim ps As String = MakePS("A", 1)
        Try
            ' Acrobat 4: PDF 1.3 and 40-bit keys; print-only permission for the user.
            oPDF.PDFVersion = PDFCreate.PDFVersionType.pdoAcrobat4
            oPDF.PDFPassword = "user"
            oPDF.PDFOwnerPassword = "owner"
            oPDF.PDFPermissions = 4
            oPDF.CreatePDFfromPS(F("v13.pdf"), ps)
            Dim info As String = Run("pdfinfo", "-upw user " & F("v13.pdf"))
            Assert.Contains("1.3", info.Substring(info.IndexOf("PDF version")))
            Assert.Contains("print:yes copy:no change:no", info)
            ' An owner password alone encrypts without asking for a password to open.
            oPDF.PDFVersion = PDFCreate.PDFVersionType.pdoAcrobat5
            ' The owner password "owner" stays set, so v14.pdf is still encrypted.
            oPDF.PDFPassword = ""
            oPDF.PDFPermissions = 0
            oPDF.CreatePDFfromPS(F("v14.pdf"), ps)
            info = Run("pdfinfo", F("v14.pdf"))
            Assert.Matches("PDF version:\s+1.4", info)
            Assert.Contains("Encrypted:       yes", info)
        Finally
            oPDF.ResetPDFProperties()
        End Try
        ' The reset restores the default version and clears the passwords, so plain.pdf is not
        ' encrypted.
        Assert.Equal(PDFCreate.PDFVersionType.pdoDefault, oPDF.PDFVersion)
        oPDF.CreatePDFfromPS(F("plain.pdf"), ps)
        Assert.Contains("Encrypted:       no", Run("pdfinfo", F("plain.pdf")))
    End Sub

    <Fact>
    Public Sub GhostscriptFailureThrowsAndSkipsDoneCreatingPDF()
        Dim oPDF As New PDFCreate
        Dim done As Boolean
        AddHandler oPDF.DoneCreatingPDF, Sub(cancel, pdf, printer, doc) done = True
        ' The missing input surfaces as Ghostscript's undefinedfilename error in the exception
        ' message, and DoneCreatingPDF is not raised.
        Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Function() oPDF.CreatePDFfromPS(F("x.pdf"), F("missing.ps")))
        Assert.Contains("undefinedfilename", ex.Message)
        Assert.False(done)
    End Sub

    <Fact>
    Public Sub PrintRunsGhostscriptProgramWithPrinterCopiesPagesAndPassword()
        ' A stand-in for the Ghostscript program that writes down its arguments (mswinpr2 is Windows only).
        Dim gs As String = F("gs.sh")
        ' The script writes each argument in brackets, so the assertion also checks how arguments
        ' are split: "pass word" must arrive as one.
        IO.File.WriteAllText(gs, "#!/bin/sh" & vbLf & "printf '[%s]' ""$@"" > " & F("args") & vbLf)
        Process.Start("chmod", "+x " & gs).WaitForExit()
        Dim oPDF As New PDFCreate
        ' 2 copies and pages 3 to 5 appear as -dNumCopies, -dFirstPage and -dLastPage.
        oPDF.Print(F("in.pdf"), gs, "Generic PostScript Printer", 2, 3, 5, "pass word", False, False)
        Assert.Equal("[-dNOPAUSE][-dBATCH][-dSAFER][-dNoCancel][-sDEVICE=mswinpr2][-sOutputFile=%printer%Generic PostScript Printer][-dNumCopies=2][-dFirstPage=3][-dLastPage=5][-sPDFPassword=pass word][-f][" & F("in.pdf") & "]", IO.File.ReadAllText(F("args")))
        ' Assert.Throws passes only when the thrown type is exactly Exception, not a subclass.
        Assert.Throws(Of Exception)(Sub() oPDF.Print(F("in.pdf"), "gs", "Generic PostScript Printer"))
    End Sub
End Class
