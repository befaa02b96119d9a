Option Strict Off
Option Explicit On

Namespace GardeVel
Partial Public NotInheritable Class PDFCreate
	' The hosts' own constants used below.
	Private Const wdOpenFormatText As Integer = 4
	Private Const wdPrintAllDocument As Integer = 0
	Private Const wdPrintRangeOfPages As Integer = 4
	Private Const wdOrientLandscape As Integer = 1
	Private Const wdHeaderFooterPrimary As Integer = 1
	Private Const xlLandscape As Integer = 2
	Private Const ppPrintColor As Integer = 1
	Private Const ppPrintBlackAndWhite As Integer = 2

	''' <summary>
	''' Calls strMember of obj with named arguments given as name, value, name, value…, as
	''' obj.Member(Name:=value, …) does, through NewLateBinding.LateCall (as Document.vb does).
	''' </summary>
	Private Shared Function CallNamed(ByVal obj As Object, ByVal strMember As String, ByVal ParamArray namesAndValues() As Object) As Object
		Dim values(namesAndValues.Length \ 2 - 1) As Object
		Dim names(values.Length - 1) As String
		For i As Integer = 0 To values.Length - 1
			names(i) = namesAndValues(2 * i)
			values(i) = namesAndValues(2 * i + 1)
		Next
		Return CompilerServices.NewLateBinding.LateCall(obj, Nothing, strMember, values, names, Nothing, Nothing, False)
	End Function

	' Sets the page setup's margins named, each given in inches; 0 keeps the host's own.
	Private Shared Sub SetMargins(ByVal objApp As Object, ByVal objSetup As Object, ByVal strNames() As String, ByVal sngInches() As Single)
		For i As Integer = 0 To strNames.Length - 1
			If sngInches(i) > 0 Then CallByName(objSetup, strNames(i), CallType.Let, CallByName(objApp, "InchesToPoints", CallType.Get, sngInches(i)))
		Next
	End Sub

	''' <summary>
	''' Opens a file in Word (openArgs: Documents.Open's named arguments), has setUp(Word, document)
	''' set the job's options, prints strPages ("1, 3, 6-8, 10"; "" for all) to strPSFile on the
	''' printer named (made the default first), and quits Word.
	''' </summary>
	Private Sub PrintThroughWord(ByVal strPSFile As String, ByVal strPrinter As String, ByVal strPages As String, ByVal openArgs() As Object, ByVal setUp As Action(Of Object, Object))
		SetDefPrinter(strPrinter)
		Dim objWord As Object = CreateObject("Word.Application")
		Try
			Dim objDoc As Object = CallNamed(CallByName(objWord, "Documents", CallType.Get), "Open", openArgs)
			setUp(objWord, objDoc)
			CallNamed(objDoc, "PrintOut", "Background", False, "Range", IIf(strPages = "", wdPrintAllDocument, wdPrintRangeOfPages), "OutputFileName", strPSFile, "Pages", strPages, "PrintToFile", True)
		Finally
			CallNamed(objWord, "Quit", "SaveChanges", False)
		End Try
	End Sub

	' Word's page setup: landscape, the margins in inches (top, left, right, bottom; 0 keeps
	' Word's), and page numbers in the header or the footer, aligned, on the first page or not.
	Private Shared Sub SetUpWordPages(ByVal objWord As Object, ByVal objDoc As Object, ByVal blnLandscape As Boolean, ByVal sngMargins() As Single, ByVal blnPageNumbers As Boolean, ByVal blnInHeader As Boolean, ByVal lngAlign As AlignType, ByVal blnFirstPage As Boolean)
		Dim objSetup As Object = CallByName(objDoc, "PageSetup", CallType.Get)
		If blnLandscape Then CallByName(objSetup, "Orientation", CallType.Let, wdOrientLandscape)
		SetMargins(objWord, objSetup, New String() {"TopMargin", "LeftMargin", "RightMargin", "BottomMargin"}, sngMargins)
		If blnPageNumbers Then
			Dim objSection As Object = CallByName(objDoc, "Sections", CallType.Get, 1)
			CallNamed(CallByName(CallByName(objSection, IIf(blnInHeader, "Headers", "Footers"), CallType.Get, wdHeaderFooterPrimary), "PageNumbers", CallType.Get), "Add", "PageNumberAlignment", lngAlign, "FirstPage", blnFirstPage)
		End If
	End Sub

	Public Function CreatePDFfromWord(ByVal strPDFFile As String, ByVal strWordDocument As String, ByVal strPrinter As String, ByVal strPassword As String, ByVal strWritePassword As String, ByVal strPages As String, ByVal blnLandscape As Boolean, ByVal blnPageNumbers As Boolean, ByVal blnPageNumbersInHeader As Boolean, ByVal lngAlign As AlignType, ByVal blnFirstPageNumber As Boolean) As Integer
		Return CreatePDFThroughPS(strPDFFile, strPrinter, strWordDocument, Sub(ps) CreatePSfromWord(ps, strWordDocument, strPrinter, strPassword, strWritePassword, strPages, blnLandscape, blnPageNumbers, blnPageNumbersInHeader, lngAlign, blnFirstPageNumber))
	End Function

	''' <summary>
	''' Prints a Word document, opened with its passwords, to strPSFile: the pages listed in strPages
	''' ("1, 3, 6-8, 10"; "" for all), landscape or not, and page numbers if asked: in the header
	''' (else the footer), aligned by lngAlign, on the first page too or not.
	''' </summary>
	Public Sub CreatePSfromWord(ByVal strPSFile As String, ByVal strWordDocument As String, ByVal strPrinter As String, ByVal strPassword As String, ByVal strWritePassword As String, ByVal strPages As String, ByVal blnLandscape As Boolean, ByVal blnPageNumbers As Boolean, ByVal blnPageNumbersInHeader As Boolean, ByVal lngAlign As AlignType, ByVal blnFirstPageNumber As Boolean)
		CreatePSWith(strPSFile, Sub() PrintThroughWord(strPSFile, strPrinter, strPages, New Object() {"FileName", strWordDocument, "PasswordDocument", strPassword, "WritePasswordDocument", strWritePassword},
			Sub(objWord, objDoc) SetUpWordPages(objWord, objDoc, blnLandscape, New Single() {0, 0, 0, 0}, blnPageNumbers, blnPageNumbersInHeader, lngAlign, blnFirstPageNumber)))
	End Sub

	Public Function CreatePDFfromTextFile(ByVal strPDFFile As String, ByVal strTextfile As String, ByVal strPrinter As String, ByVal blnLandscape As Boolean, ByVal strFontName As String, ByVal blnAllCaps As Boolean, ByVal intFontSize As Integer, ByVal lngColor As Integer, ByVal blnBold As Boolean, ByVal blnItalic As Boolean, ByVal blnUnderline As Boolean, ByVal blnStrikethrough As Boolean, ByVal lngAlign As AlignType, ByVal sngTopMargin As Single, ByVal sngLeftMargin As Single, ByVal sngRightMargin As Single, ByVal sngBottomMargin As Single, ByVal blnPageNumbers As Boolean) As Integer
		Return CreatePDFThroughPS(strPDFFile, strPrinter, strTextfile, Sub(ps) CreatePSfromTextFile(ps, strTextfile, strPrinter, blnLandscape, strFontName, blnAllCaps, intFontSize, lngColor, blnBold, blnItalic, blnUnderline, blnStrikethrough, lngAlign, sngTopMargin, sngLeftMargin, sngRightMargin, sngBottomMargin, blnPageNumbers))
	End Function

	''' <summary>
	''' Prints a text file through Word to strPSFile: in the font named ("" keeps Word's), all in
	''' capitals or not, in the size (0 keeps Word's) and colour (an RGB value) given, bold, italic,
	''' underlined, struck through, aligned by lngAlign (the text and its page numbers), with the
	''' margins in inches (0 keeps Word's) and page numbers in the footer if asked.
	''' </summary>
	Public Sub CreatePSfromTextFile(ByVal strPSFile As String, ByVal strTextfile As String, ByVal strPrinter As String, ByVal blnLandscape As Boolean, ByVal strFontName As String, ByVal blnAllCaps As Boolean, ByVal intFontSize As Integer, ByVal lngColor As Integer, ByVal blnBold As Boolean, ByVal blnItalic As Boolean, ByVal blnUnderline As Boolean, ByVal blnStrikethrough As Boolean, ByVal lngAlign As AlignType, ByVal sngTopMargin As Single, ByVal sngLeftMargin As Single, ByVal sngRightMargin As Single, ByVal sngBottomMargin As Single, ByVal blnPageNumbers As Boolean)
		CreatePSWith(strPSFile, Sub() PrintThroughWord(strPSFile, strPrinter, "", New Object() {"FileName", strTextfile, "Format", wdOpenFormatText},
			Sub(objWord, objDoc)
				Dim objContent As Object = CallByName(objDoc, "Content", CallType.Get)
				Dim objFont As Object = CallByName(objContent, "Font", CallType.Get)
				If strFontName <> "" Then CallByName(objFont, "Name", CallType.Let, strFontName)
				If intFontSize > 0 Then CallByName(objFont, "Size", CallType.Let, intFontSize)
				CallByName(objFont, "Color", CallType.Let, lngColor)
				CallByName(objFont, "AllCaps", CallType.Let, blnAllCaps)
				CallByName(objFont, "Bold", CallType.Let, blnBold)
				CallByName(objFont, "Italic", CallType.Let, blnItalic)
				CallByName(objFont, "Underline", CallType.Let, IIf(blnUnderline, 1, 0))
				CallByName(objFont, "StrikeThrough", CallType.Let, blnStrikethrough)
				CallByName(CallByName(objContent, "ParagraphFormat", CallType.Get), "Alignment", CallType.Let, lngAlign)
				SetUpWordPages(objWord, objDoc, blnLandscape, New Single() {sngTopMargin, sngLeftMargin, sngRightMargin, sngBottomMargin}, blnPageNumbers, False, lngAlign, True)
			End Sub))
	End Sub

	Public Function CreatePDFfromExcel(ByVal strPDFFile As String, ByVal strExcelWorkbook As String, ByVal objExcelWorksheet As Object, ByVal strRange As String, ByVal strPrinter As String, ByVal strPassword As String, ByVal strWriteResPassword As String, ByVal blnIgnoreReadOnlyRecommended As Boolean, ByVal blnLandscape As Boolean, ByVal strHeader As String, ByVal lngHeaderAlign As AlignType, ByVal strFooter As String, ByVal lngFooterAlign As AlignType, ByVal sngTopMargin As Single, ByVal sngLeftMargin As Single, ByVal sngRightMargin As Single, ByVal sngBottomMargin As Single, ByVal sngHeaderMargin As Single, ByVal sngFooterMargin As Single, ByVal intFitToPages As Integer) As Integer
		Return CreatePDFThroughPS(strPDFFile, strPrinter, strExcelWorkbook, Sub(ps) CreatePSfromExcel(ps, strExcelWorkbook, objExcelWorksheet, strRange, strPrinter, strPassword, strWriteResPassword, blnIgnoreReadOnlyRecommended, blnLandscape, strHeader, lngHeaderAlign, strFooter, lngFooterAlign, sngTopMargin, sngLeftMargin, sngRightMargin, sngBottomMargin, sngHeaderMargin, sngFooterMargin, intFitToPages))
	End Function

	''' <summary>
	''' Prints a range of a worksheet (by number or name) through Excel to strPSFile: strRange is a
	''' range name or an address, "" for the whole sheet (its used range). The header and footer
	''' (Excel's codes: &amp;P page, &amp;D date, &amp;T time…) go left, center or right as aligned;
	''' margins in inches (top, left, right, bottom, header, footer; 0 keeps Excel's); landscape
	''' or not; intFitToPages &gt; 0 fits the range on at most that many pages, one page wide.
	''' </summary>
	Public Sub CreatePSfromExcel(ByVal strPSFile As String, ByVal strExcelWorkbook As String, ByVal objExcelWorksheet As Object, ByVal strRange As String, ByVal strPrinter As String, ByVal strPassword As String, ByVal strWriteResPassword As String, ByVal blnIgnoreReadOnlyRecommended As Boolean, ByVal blnLandscape As Boolean, ByVal strHeader As String, ByVal lngHeaderAlign As AlignType, ByVal strFooter As String, ByVal lngFooterAlign As AlignType, ByVal sngTopMargin As Single, ByVal sngLeftMargin As Single, ByVal sngRightMargin As Single, ByVal sngBottomMargin As Single, ByVal sngHeaderMargin As Single, ByVal sngFooterMargin As Single, ByVal intFitToPages As Integer)
		CreatePSWith(strPSFile,
			Sub()
				SetDefPrinter(strPrinter)
				Dim objExcel As Object = CreateObject("Excel.Application")
				Try
					Dim objBook As Object = CallNamed(CallByName(objExcel, "Workbooks", CallType.Get), "Open", "Filename", strExcelWorkbook, "Password", strPassword, "WriteResPassword", strWriteResPassword, "IgnoreReadOnlyRecommended", blnIgnoreReadOnlyRecommended)
					Dim objSheet As Object = CallByName(objBook, "Worksheets", CallType.Get, objExcelWorksheet)
					Dim objSetup As Object = CallByName(objSheet, "PageSetup", CallType.Get)
					If blnLandscape Then CallByName(objSetup, "Orientation", CallType.Let, xlLandscape)
					If strHeader <> "" Then CallByName(objSetup, New String() {"LeftHeader", "CenterHeader", "RightHeader"}(lngHeaderAlign), CallType.Let, strHeader)
					If strFooter <> "" Then CallByName(objSetup, New String() {"LeftFooter", "CenterFooter", "RightFooter"}(lngFooterAlign), CallType.Let, strFooter)
					SetMargins(objExcel, objSetup, New String() {"TopMargin", "LeftMargin", "RightMargin", "BottomMargin", "HeaderMargin", "FooterMargin"}, New Single() {sngTopMargin, sngLeftMargin, sngRightMargin, sngBottomMargin, sngHeaderMargin, sngFooterMargin})
					If intFitToPages > 0 Then
						CallByName(objSetup, "Zoom", CallType.Let, False)
						CallByName(objSetup, "FitToPagesWide", CallType.Let, 1)
						CallByName(objSetup, "FitToPagesTall", CallType.Let, intFitToPages)
					End If
					Dim objRange As Object = If(strRange = "", CallByName(objSheet, "UsedRange", CallType.Get), CallByName(objSheet, "Range", CallType.Get, strRange))
					CallNamed(objRange, "PrintOut", "PrintToFile", True, "PrToFileName", strPSFile)
					CallNamed(objBook, "Close", "SaveChanges", False)
				Finally
					CallByName(objExcel, "Quit", CallType.Method)
				End Try
			End Sub)
	End Sub

	''' <summary>
	''' One PDF of several blocks of a workbook: entry i of arrExcelWorksheets, arrRanges,
	''' arrEntireSheets (True: the whole sheet, whatever the range) and arrFitToPages (how many
	''' pages to use, 0 or none: no fitting) is one block, printed to a PS file of its own with the
	''' settings shared by all; the PS files are merged in order. Returns the PDF's page count.
	''' </summary>
	Public Function CreatePDFfromMultiExcel(ByVal strPDFFile As String, ByVal strExcelWorkbook As String, ByVal arrExcelWorksheets As System.Array, ByVal arrRanges As System.Array, ByVal strPrinter As String, ByVal strPassword As String, ByVal strWriteResPassword As String, ByVal blnIgnoreReadOnlyRecommended As Boolean, ByVal arrEntireSheets As System.Array, ByVal strHeader As String, ByVal lngHeaderAlign As AlignType, ByVal strFooter As String, ByVal lngFooterAlign As AlignType, ByVal sngTopMargin As Single, ByVal sngLeftMargin As Single, ByVal sngRightMargin As Single, ByVal sngBottomMargin As Single, ByVal sngHeaderMargin As Single, ByVal sngFooterMargin As Single, ByVal arrFitToPages As System.Array) As Integer
		Dim strPSFiles(arrExcelWorksheets.Length - 1) As String
		RaiseEvent StartCreatingPDF(strPDFFile, strPrinter, strExcelWorkbook)
		Try
			For i As Integer = 0 To strPSFiles.Length - 1
				strPSFiles(i) = Path.Combine(TempFilePath, Guid.NewGuid().ToString("N") & ".ps")
				Dim blnEntireSheet As Boolean = arrEntireSheets IsNot Nothing AndAlso CBool(arrEntireSheets.GetValue(i))
				CreatePSfromExcel(strPSFiles(i), strExcelWorkbook, arrExcelWorksheets.GetValue(i), If(blnEntireSheet, "", CStr(arrRanges.GetValue(i))), strPrinter, strPassword, strWriteResPassword, blnIgnoreReadOnlyRecommended, False, strHeader, lngHeaderAlign, strFooter, lngFooterAlign, sngTopMargin, sngLeftMargin, sngRightMargin, sngBottomMargin, sngHeaderMargin, sngFooterMargin, If(arrFitToPages Is Nothing, 0, CInt(arrFitToPages.GetValue(i))))
			Next
			CreatePDFfromMultiExcel = ConvertToPDF(strPDFFile, strPSFiles)
		Finally
			For Each strPSFile As String In strPSFiles
				If strPSFile <> "" AndAlso File.Exists(strPSFile) Then File.Delete(strPSFile)
			Next
		End Try
		RaiseEvent DoneCreatingPDF(blnCancel, strPDFFile, strPrinter, strExcelWorkbook)
	End Function

	Public Function CreatePDFfromPowerPoint(ByVal strPDFFile As String, ByVal strPPDocument As String, ByVal strPrinter As String, ByVal intStartSlide As Integer, ByVal intEndSlide As Integer, ByVal blnPrintHiddenSlides As Boolean, ByVal blnBlackAndWhite As Boolean) As Integer
		Return CreatePDFThroughPS(strPDFFile, strPrinter, strPPDocument, Sub(ps) CreatePSfromPowerPoint(ps, strPPDocument, strPrinter, intStartSlide, intEndSlide, blnPrintHiddenSlides, blnBlackAndWhite))
	End Function

	''' <summary>
	''' Prints slides intStartSlide to intEndSlide (0: from the first, to the last) of a
	''' presentation through PowerPoint to strPSFile, hidden slides too if asked, in colour or in
	''' black and white.
	''' </summary>
	Public Sub CreatePSfromPowerPoint(ByVal strPSFile As String, ByVal strPPDocument As String, ByVal strPrinter As String, ByVal intStartSlide As Integer, ByVal intEndSlide As Integer, ByVal blnPrintHiddenSlides As Boolean, ByVal blnBlackAndWhite As Boolean)
		CreatePSWith(strPSFile,
			Sub()
				SetDefPrinter(strPrinter)
				Dim objPP As Object = CreateObject("PowerPoint.Application")
				Try
					Dim objPres As Object = CallNamed(CallByName(objPP, "Presentations", CallType.Get), "Open", "FileName", strPPDocument, "WithWindow", False)
					Dim objOptions As Object = CallByName(objPres, "PrintOptions", CallType.Get)
					CallByName(objOptions, "PrintHiddenSlides", CallType.Let, blnPrintHiddenSlides)
					CallByName(objOptions, "PrintColorType", CallType.Let, IIf(blnBlackAndWhite, ppPrintBlackAndWhite, ppPrintColor))
					Dim args As New Collections.ArrayList(New Object() {"PrintToFile", strPSFile})
					If intStartSlide > 0 Then args.AddRange(New Object() {"From", intStartSlide})
					If intEndSlide > 0 Then args.AddRange(New Object() {"To", intEndSlide})
					CallNamed(objPres, "PrintOut", args.ToArray())
					CallByName(objPres, "Close", CallType.Method)
				Finally
					CallByName(objPP, "Quit", CallType.Method)
				End Try
			End Sub)
	End Sub

	Public Function CreatePDFfromPub(ByVal strPDFFile As String, ByVal strPubFile As String, ByVal strPrinter As String) As Integer
		Return CreatePDFThroughPS(strPDFFile, strPrinter, strPubFile, Sub(ps) CreatePSfromPub(ps, strPubFile, strPrinter))
	End Function

	' Prints a publication through Publisher to strPSFile.
	Public Sub CreatePSfromPub(ByVal strPSFile As String, ByVal strPubFile As String, ByVal strPrinter As String)
		CreatePSWith(strPSFile,
			Sub()
				SetDefPrinter(strPrinter)
				Dim objPub As Object = CreateObject("Publisher.Application")
				Try
					Dim objDoc As Object = CallByName(objPub, "Open", CallType.Method, strPubFile)
					CallNamed(objDoc, "PrintOut", "PrintToFile", strPSFile)
					CallByName(objDoc, "Close", CallType.Method)
				Finally
					CallByName(objPub, "Quit", CallType.Method)
				End Try
			End Sub)
	End Sub

	Public Function CreatePDFfromVisio(ByVal strPDFFile As String, ByVal strVisioFile As String, ByVal strPrinter As String, ByVal strSaveWindowCaption As String) As Integer
		Return CreatePDFThroughPS(strPDFFile, strPrinter, strVisioFile, Sub(ps) CreatePSfromVisio(ps, strVisioFile, strPrinter, strSaveWindowCaption))
	End Function

	''' <summary>
	''' Prints a drawing through Visio, which prints only to the default printer: the sender answers
	''' the save window of that caption ("" for "Print to File") with strPSFile.
	''' </summary>
	Public Sub CreatePSfromVisio(ByVal strPSFile As String, ByVal strVisioFile As String, ByVal strPrinter As String, ByVal strSaveWindowCaption As String)
		CreatePSWith(strPSFile, Sub() PrintThroughSender(strPSFile, strPrinter, strSaveWindowCaption,
			Sub()
				Dim objVisio As Object = CreateObject("Visio.InvisibleApp")
				Try
					Dim objDoc As Object = CallByName(CallByName(objVisio, "Documents", CallType.Get), "Open", CallType.Method, strVisioFile)
					CallByName(objDoc, "Print", CallType.Method)
					CallByName(objDoc, "Close", CallType.Method)
				Finally
					CallByName(objVisio, "Quit", CallType.Method)
				End Try
			End Sub))
	End Sub
End Class
End Namespace
