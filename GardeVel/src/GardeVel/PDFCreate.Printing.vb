Option Strict Off
Option Explicit On

Namespace GardeVel
Partial Public NotInheritable Class PDFCreate
	Public Function CreatePDFfromImageFile(ByVal strPDFFile As String, ByVal strImagefile As String, ByVal strPrinter As String, ByVal blnLandscape As Boolean, ByVal intX As Integer, ByVal intY As Integer, ByVal intWidth As Integer, ByVal intHeight As Integer, ByVal strSaveWindowCaption As String) As Integer
		CreatePDFfromImageFile = CreatePDFThroughPS(strPDFFile, strPrinter, strImagefile, Sub(strPSFile) CreatePSfromImageFile(strPSFile, strImagefile, strPrinter, blnLandscape, intX, intY, intWidth, intHeight, strSaveWindowCaption))
	End Function

	''' <summary>
	''' Prints each frame of the image on a page of its own with PDFDocument_PrintPage. Position
	''' and size are in hundredths of an inch; with neither given the image fills the page, with a
	''' position only it keeps its own size. strSaveWindowCaption is not used: the job prints
	''' straight to the PS file, so no save window comes up.
	''' </summary>
	Public Sub CreatePSfromImageFile(ByVal strPSFile As String, ByVal strImagefile As String, ByVal strPrinter As String, ByVal blnLandscape As Boolean, ByVal intX As Integer, ByVal intY As Integer, ByVal intWidth As Integer, ByVal intHeight As Integer, ByVal strSaveWindowCaption As String)
		CreatePSWith(strPSFile,
			Sub()
				CurrentImage = System.Drawing.Image.FromFile(strImagefile)
				Try
					intTotalImagePages = CurrentImage.GetFrameCount(System.Drawing.Imaging.FrameDimension.Page)
					intCurrentPage = 0
					lngTotalPages = 0
					intImageX = intX
					intImageY = intY
					intImageWidth = intWidth
					intImageHeight = intHeight
					blnFitToPage = False ' fit to page is FitImageToPage's work here
					If intWidth > 0 OrElse intHeight > 0 OrElse intX <> 0 OrElse intY <> 0 Then
						PrintToFile(strPSFile, strPrinter, blnLandscape, AddressOf PDFDocument_PrintPage)
					Else
						PrintToFile(strPSFile, strPrinter, blnLandscape, AddressOf FitImageToPage, AddressOf PDFDocument_PrintPage)
					End If
				Finally
					CurrentImage.Dispose()
				End Try
			End Sub)
	End Sub

	Public Function CreatePDFfromTextFile2(ByVal strPDFFile As String, ByVal strTextfile As String, ByVal strPrinter As String, ByVal strSaveWindowCaption As String) As Integer
		CreatePDFfromTextFile2 = CreatePDFThroughPS(strPDFFile, strPrinter, strTextfile, Sub(strPSFile) CreatePSfromTextFile2(strPSFile, strTextfile, strPrinter, strSaveWindowCaption))
	End Function

	''' <summary>
	''' Prints the text file's lines page after page inside the margins. strSaveWindowCaption is
	''' not used: the job prints straight to the PS file.
	''' </summary>
	Public Sub CreatePSfromTextFile2(ByVal strPSFile As String, ByVal strTextfile As String, ByVal strPrinter As String, ByVal strSaveWindowCaption As String)
		Dim lines() As String = File.ReadAllLines(strTextfile)
		Dim intLine As Integer = 0
		' Sized in page units (points below): Mono draws a font sized in points 4/3 too big.
		Using font As New System.Drawing.Font("Courier New", 10, System.Drawing.GraphicsUnit.World)
			CreatePSWith(strPSFile, Sub() PrintToFile(strPSFile, strPrinter, False,
				Sub(sender As Object, ev As System.Drawing.Printing.PrintPageEventArgs)
					' Laid out in points (margins x 0.72): Mono's PostScript text takes a unit for a
					' point whatever the page unit, and drops some text laid out in rectangles.
					ev.Graphics.PageUnit = System.Drawing.GraphicsUnit.Point
					Dim y As Single = ev.MarginBounds.Top * 0.72F
					' From the family's metrics: Mono's GetHeight is wrong for a font sized in page units.
					Dim sngLineHeight As Single = font.Size * font.FontFamily.GetLineSpacing(font.Style) / font.FontFamily.GetEmHeight(font.Style)
					Do While intLine < lines.Length AndAlso y + sngLineHeight <= ev.MarginBounds.Bottom * 0.72F
						ev.Graphics.DrawString(lines(intLine), font, System.Drawing.Brushes.Black, ev.MarginBounds.Left * 0.72F, y)
						y += sngLineHeight
						intLine += 1
					Loop
					ev.HasMorePages = intLine < lines.Length
				End Sub))
		End Using
	End Sub

	''' <summary>
	''' Fit to page, run before PDFDocument_PrintPage. Its own fit (blnFitToPage) draws into
	''' VisibleClipBounds, which Mono's printing leaves empty, so nothing would show: the page's
	''' paper size, turned for landscape (Mono's PageBounds is not turned), goes into the size fields.
	''' </summary>
	Private Sub FitImageToPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
		Dim paper As System.Drawing.Printing.PaperSize = ev.PageSettings.PaperSize
		intImageWidth = IIf(ev.PageSettings.Landscape, paper.Height, paper.Width)
		intImageHeight = IIf(ev.PageSettings.Landscape, paper.Width, paper.Height)
	End Sub

	''' <summary>
	''' .NET printing to a PS file on the default printer (chosen with SetDefPrinter, whose result
	''' does not stop the job), with the page handlers in order.
	''' </summary>
	Private Sub PrintToFile(ByVal strPSFile As String, ByVal strPrinter As String, ByVal blnLandscape As Boolean, ByVal ParamArray printPage() As System.Drawing.Printing.PrintPageEventHandler)
		SetDefPrinter(strPrinter)
		Using doc As New System.Drawing.Printing.PrintDocument
			doc.PrinterSettings.PrintToFile = True
			doc.PrinterSettings.PrintFileName = strPSFile
			doc.DefaultPageSettings.Landscape = blnLandscape
			doc.PrintController = New System.Drawing.Printing.StandardPrintController
			For Each handler As System.Drawing.Printing.PrintPageEventHandler In printPage
				AddHandler doc.PrintPage, handler
			Next
			doc.Print()
		End Using
	End Sub
End Class
End Namespace
