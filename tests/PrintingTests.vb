' The image and text jobs (.NET printing) and the core's sender route.
Public Class PrintingTests
    Private Const Printer As String = "Generic PostScript Printer"
    Private Shared ReadOnly Samples As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "Demo", "samples"))

    Private Shared Function TempFile(ByVal strExt As String) As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & strExt)
    End Function

    ' What a Ghostscript device (txtwrite: the text, inkcov: the ink a page) makes of a PS or PDF file.
    Private Shared Function Gs(ByVal strDevice As String, ByVal strFile As String, Optional ByVal strLastPage As String = "-dLastPage=99") As String
        Dim strOut As String = TempFile(".txt")
        AppState.GhostscriptNative.RunGhostscript("-q", "-dNOPAUSE", "-dBATCH", "-sDEVICE=" & strDevice, strLastPage, "-sOutputFile=" & strOut, strFile)
        Gs = IO.File.ReadAllText(strOut)
        IO.File.Delete(strOut)
    End Function

    <Fact>
    Public Sub ImageFileGivesOnePageAFrameAndFillsThem()
        Dim pdf As String = TempFile(".pdf")
        Dim oPDF As New PDFCreate
        Assert.Equal(3, oPDF.CreatePDFfromImageFile(pdf, IO.Path.Combine(Samples, "form.tif"), Printer))
        Assert.Equal(3L, oPDF.TotalProducedPages)
        ' Ink on every page (fit to page draws nothing where VisibleClipBounds is empty), and
        ' the fitted page has more of it than the image at its own size (4 x 5.2 inches).
        Dim ink = Function(line As String) CDbl(line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)(3))
        Dim fitted() As String = Gs("inkcov", pdf).Trim().Split(ChrW(10))
        Assert.Equal(3, fitted.Length)
        Assert.All(fitted, Sub(line) Assert.True(ink(line) > 0))
        Dim own As String = TempFile(".pdf")
        Assert.Equal(3, oPDF.CreatePDFfromImageFile(own, IO.Path.Combine(Samples, "form.tif"), Printer, False, 50, 50))
        Dim first As Double = ink(Gs("inkcov", own, "-dLastPage=1"))
        Assert.True(first > 0 AndAlso ink(fitted(0)) > 1.5 * first)
        IO.File.Delete(pdf)
        IO.File.Delete(own)
    End Sub

    <Fact>
    Public Sub TextFile2PrintsTheLinesPageAfterPage()
        Dim pdf As String = TempFile(".pdf")
        Dim lines() As String = IO.File.ReadAllLines(IO.Path.Combine(Samples, "file.txt"))
        Assert.Equal(2, New PDFCreate().CreatePDFfromTextFile2(pdf, IO.Path.Combine(Samples, "file.txt"), Printer, ""))
        Dim text As String = Gs("txtwrite", pdf)
        Assert.Contains(lines(0), text)
        Assert.Contains(lines(lines.Length - 3), text)
        IO.File.Delete(pdf)
    End Sub

    <Fact>
    Public Sub SenderRouteWithoutSenderThrows()
        Dim oPDF As New PDFCreate
        oPDF.strSenderFolder = IO.Path.GetTempPath()
        Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Sub() oPDF.PrintThroughSender(TempFile(".ps"), Printer, "", Sub() Throw New Exception("printed")))
        Assert.StartsWith("Error! Can't find file PDFOSEND.EXE.", ex.Message)
    End Sub

    <Fact>
    Public Sub SenderRouteTimesOutWhenNoFileComes()
        Dim started As Date = Now
        Dim oPDF As New PDFCreate
        Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Sub() oPDF.PrintThroughSender(TempFile(".ps"), Printer, "Never answered", Sub() Return))
        Assert.StartsWith("Timed out after 60 seconds", ex.Message)
        Assert.True((Now - started).TotalSeconds >= 60)
        ' The killed sender's answer is left for a dialog that never came.
        IO.File.Delete(IO.Path.Combine(StandInPrinter.DialogFolder, "Never answered.answer"))
    End Sub

    <Fact>
    Public Sub SenderAnswersThePrinterDialog()
        Dim ps As String = TempFile(".ps")
        Dim standIn As New StandInPrinter
        standIn.AddPage("Sent through the dialog")
        ' The stand-in prints with no file named, so only the sender's answer names it.
        Dim oPDF As New PDFCreate
        oPDF.PrintThroughSender(ps, Printer, "", Sub() standIn.Print())
        Assert.Contains("Sent through the dialog", Gs("txtwrite", ps))
        IO.File.Delete(ps)
    End Sub
End Class
