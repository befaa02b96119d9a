' Provides a PDF and PostScript conversion class: enumerations for alignment, page fitting,
' sorting, bookmark style and PDF version, its events, and many convenience overloads that fill in
' default arguments and forward to a longer overload of the same name. Many overloads that take no
' printer argument pass one fixed string, decoded at run time, as the printer. PDF settings such
' as passwords, permissions, version, temp folder and Ghostscript path are read and written
' through AppState.GhostscriptNative rather than instance fields. Image printing runs through
' PDFDocument_PrintPage, which walks the frames of CurrentImage using instance fields for
' position, size and page counts. CreatePDFfromMultiPDFinDir lists matching files in a folder, can
' sort them by name, and hands their full paths to CreatePDFfromMultiPDF.
Option Strict Off
Option Explicit On
Imports System.IO


Namespace GardeVel
Partial Public NotInheritable Class PDFCreate
	''' <summary>
	''' The Excel overloads here pass pdoAlignCenter as their default alignments, and the Word and
	''' text-file overloads pass pdoAlignRight.
	''' </summary>
	Public Enum AlignType
		pdoAlignLeft = 0
		pdoAlignCenter = 1
		pdoAlignRight = 2
	End Enum
	
	Public Enum FitPageType
		pdoFitPageNone = 0
		pdoFitActualSize = 1
		pdoFitPageHeight = 2
		pdoFitPageWidth = 3
	End Enum
	
	''' <summary>
	''' CreatePDFfromMultiPDFinDir treats any value outside 0 to 1 as pdoSortNone, so an
	''' out-of-range cast from an integer does not fail.
	''' </summary>
	Public Enum SortType
		pdoSortNone = 0
		pdoSortByName = 1
	End Enum
	
	Public Enum BookmarkStyleType
		pdoBookmarkDefault = 0
		pdoBookmarkItalic = 1
		pdoBookmarkBold = 2
		pdoBookmarkBoldItalic = 3
	End Enum
	
	''' <summary>
	''' PDFVersion casts the stored integer straight to this enum, and ResetPDFProperties stores 0,
	''' which reads back as pdoDefault.
	''' </summary>
	Public Enum PDFVersionType
		pdoDefault = 0
		pdoAcrobat3 = 1
		pdoAcrobat4 = 2
		pdoAcrobat5 = 3
	End Enum
	
	Public Event DoneCreatingPS (ByVal Cancel As Boolean, ByVal PSFile As String)
	Public Event DoneCreatingPDF (ByVal Cancel As Boolean, ByVal PDFFile As String, ByVal PrinterName As String, ByVal DocumentName As String)
	Public Event StartCreatingPDF (ByVal PDFFile As String, ByVal strPrinterName As String, ByVal strDocumentName As String)
	Public Event StartCreatingPS (ByVal PSFile As String)
	'Constants
	Private Const ErrorCodeOffset As Integer = &H80004100
	Private Const TrialExpiredMessage As String = "Trial version of PDF Create .NET has expired. Order now from web page http://www.vendor.example" & vbCrLf & "Send emails to sales@vendor.example"
	Private Const MissingSenderMessage As String = "Error! Can't find file PDFOSEND.EXE. Please copy this file into same directory as application or Window's System32 Directory."
	Private Const DefaultTimeout As Integer = 60
	Private Const DefaultPrinterName As String = "Generic PostScript Printer"
	Private Const ExpiredPurchaseMessage As String = "Your trial version of PDF Create .NET has expired. Click 'Yes' to purchase the Visual Basic .NET source code for only $399.95 or click 'No' to purchase the DLL for only $199.95."
	Private Const ProductName As String = "PDF Create .NET"
	Private Const WatermarkText As String = "Order now to" & vbCrLf & "remove this" & vbCrLf & "watermark"

	'Private variables
	Dim strPrinter As String
	Dim strOutputFile As String
	Dim strPDFPassword As String
	Dim strOwnerPass As String
	''' <summary>
	''' When True, PDFDocument_PrintPage stretches each frame over the page's visible clip area and
	''' ignores the position and size fields below.
	''' </summary>
	Dim blnFitToPage As Boolean
	''' <summary>
	''' Position and size used by PDFDocument_PrintPage; if width and height are both 0 the image is
	''' drawn at its natural size at this position.
	''' </summary>
	Dim intImageX As Integer
	Dim intImageY As Integer
	Dim intImageWidth As Integer
	Dim intImageHeight As Integer
	Dim strGhostScriptVersion As String
	''' <summary>
	''' Zero-based index of the next frame to print; PDFDocument_PrintPage resets it to 0 after the
	''' last frame so a later print job starts at the first frame.
	''' </summary>
	Dim intCurrentPage As Integer
	Dim intTotalPS As Integer
	''' <summary>
	''' Number of frames in CurrentImage; with 1 or fewer, PDFDocument_PrintPage skips frame
	''' selection and prints a single page.
	''' </summary>
	Dim intTotalImagePages As Integer
	''' <summary>
	''' Must be loaded before printing starts, because PDFDocument_PrintPage draws it on every page.
	''' </summary>
	Dim CurrentImage As System.Drawing.Image
	''' <summary>
	''' Incremented once per drawn page by PDFDocument_PrintPage and reported by TotalProducedPages.
	''' </summary>
	Dim lngTotalPages As Long
	Dim bytStatus As Byte
	Dim blnCancel As Boolean
	Dim blnWatermark As Boolean
	Dim intFirstPage As Integer
	Dim intLastPage As Integer
	
	''' <summary>
	''' ANSI entry point; the API writes the folder path into lpszPath, so the caller must pass a
	''' string already long enough to hold it.
	''' </summary>
	Private Declare Function SHGetSpecialFolderPath Lib "shell32.dll" Alias "SHGetSpecialFolderPathA" (ByVal hwndOwner As Integer, ByVal lpszPath As String, ByVal nFolder As Short, ByVal fCreate As Boolean) As Boolean
	
	''' <summary>
	''' ShellExecute returns a value greater than 32 on success and 32 or less on failure.
	''' </summary>
	Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
	
	''' <summary>
	''' Returns 0 when no top-level window matches the class and title given.
	''' </summary>
	Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
	
	''' <summary>
	''' Returns True only when the late-bound object is created and the named method runs without an
	''' exception; a missing COM class, an unknown printer or any other failure lands in the catch
	''' and returns False.
	''' </summary>
	Public Function SetDefPrinter(ByVal strPrinter As String) As Boolean
		Dim PrinterObject As Object
		Try
			' The ProgID and the method name below are decoded at run time and bound late under
			' Option Strict Off, so a wrong name shows up only as a run-time exception.
			PrinterObject = CreateObject(StringUtil.DecodeBase64Unicode("VwBTAGMAcgBpAHAAdAAuAE4AZQB0AHcAbwByAGsA"), "")
			CallByName(PrinterObject, StringUtil.DecodeBase64Unicode("UwBlAHQARABlAGYAYQB1AGwAdABQAHIAaQBuAHQAZQByAA=="), CallType.Method, strPrinter)
			' Dropping the reference lets the COM wrapper be collected; GarbageCollect can force
			' that.
			PrinterObject = Nothing
			SetDefPrinter = True
		Catch
			PrinterObject = Nothing
			SetDefPrinter = False
		End Try
	End Function
	
	''' <summary>
	''' Uses the Ghostscript path held by AppState and this instance's stored printer, with one
	''' copy, zeros for the two numeric arguments after it, an empty password and both flags False.
	''' </summary>
	Public Sub Print(ByVal strFile As String)
		Print(strFile, AppState.GhostscriptNative.GhostScriptFilePath, strPrinter, 1, 0, 0, "", False, False)
	End Sub
	
	Public Sub Print(ByVal strFile As String, ByVal strGhostScriptPath As String)
		Print(strFile, strGhostScriptPath, strPrinter, 1, 0, 0, "", False, False)
	End Sub
	
	
	''' <summary>
	''' The strPrinter parameter shadows the field of the same name, so the caller's printer is
	''' forwarded and the stored one is ignored.
	''' </summary>
	Public Sub Print(ByVal strFile As String, ByVal strGhostScriptPath As String, ByVal strPrinter As String)
		Print(strFile, strGhostScriptPath, strPrinter, 1, 0, 0, "", False, False)
	End Sub
	
	Public Sub Print(ByVal strFile As String, ByVal strGhostScriptPath As String, ByVal strPrinter As String, ByVal intNumCopies As Integer)
		Print(strFile, strGhostScriptPath, strPrinter, intNumCopies, 0, 0, "", False, False)
	End Sub
	
	''' <summary>
	''' Only the password differs from the shorter overloads; the two numeric arguments stay 0 and
	''' both flags False.
	''' </summary>
	Public Sub Print(ByVal strFile As String, ByVal strGhostScriptPath As String, ByVal strPrinter As String, ByVal intNumCopies As Integer, ByVal strPassword As String)
		Print(strFile, strGhostScriptPath, strPrinter, intNumCopies, 0, 0, strPassword, False, False)
	End Sub
	
	''' <summary>
	''' The same field is what the Print overloads without a printer argument send.
	''' </summary>
	Public ReadOnly Property PrinterName() As String
		Get
			PrinterName = strPrinter
		End Get
	End Property
	
	''' <summary>
	''' Opens the image, counts its frames along the Page dimension and disposes it; for example a
	''' three-page TIFF gives 3 and a single-frame image 1. Image.FromFile keeps the file locked
	''' until Dispose, which is why the image is released right away.
	''' </summary>
	Public ReadOnly Property TotalImagePages(ByVal strImageFile As String) As Long
		Get
			Dim Graph As System.Drawing.Image
			Graph = System.Drawing.Image.FromFile(strImageFile)
			TotalImagePages = Graph.GetFrameCount(System.Drawing.Imaging.FrameDimension.Page)
			Graph.Dispose()
		End Get
	End Property
	
	Public ReadOnly Property TotalProducedPages() As Long
		Get
			TotalProducedPages = lngTotalPages
		End Get
	End Property
	
	Public ReadOnly Property GhostScriptVersion() As String
		Get
			GhostScriptVersion = strGhostScriptVersion
		End Get
	End Property
	
	''' <summary>
	''' Forwards with the run-time-decoded default printer and empty strings for the password,
	''' filter, where condition and final argument.
	''' </summary>
	Public Function CreatePDFfromAccessReport(ByVal strPDFFile As String, ByVal strDatabase As String, ByVal strReportName As String) As Integer
		CreatePDFfromAccessReport = CreatePDFfromAccessReport(strPDFFile, strDatabase, strReportName, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), "", "", "", "")
	End Function
	
	Public Function CreatePDFfromAccessReport(ByVal strPDFFile As String, ByVal strDatabase As String, ByVal strReportName As String, ByVal strPrinter As String) As Integer
		CreatePDFfromAccessReport = CreatePDFfromAccessReport(strPDFFile, strDatabase, strReportName, strPrinter, "", "", "", "")
	End Function
	
	Public Function CreatePDFfromAccessReport(ByVal strPDFFile As String, ByVal strDatabase As String, ByVal strReportName As String, ByVal strPrinter As String, ByVal strPassword As String) As Integer
		CreatePDFfromAccessReport = CreatePDFfromAccessReport(strPDFFile, strDatabase, strReportName, strPrinter, strPassword, "", "", "")
	End Function
	
	''' <summary>
	''' The filter goes in the sixth slot; the where condition and final argument stay empty.
	''' </summary>
	Public Function CreatePDFfromAccessReport(ByVal strPDFFile As String, ByVal strDatabase As String, ByVal strReportName As String, ByVal strPrinter As String, ByVal strPassword As String, ByVal strFilter As String) As Integer
		CreatePDFfromAccessReport = CreatePDFfromAccessReport(strPDFFile, strDatabase, strReportName, strPrinter, strPassword, strFilter, "", "")
	End Function
	
	Public Function CreatePDFfromAccessReport(ByVal strPDFFile As String, ByVal strDatabase As String, ByVal strReportName As String, ByVal strPrinter As String, ByVal strPassword As String, ByVal strFilter As String, ByVal strWhereCondition As String) As Integer
		CreatePDFfromAccessReport = CreatePDFfromAccessReport(strPDFFile, strDatabase, strReportName, strPrinter, strPassword, strFilter, strWhereCondition, "")
	End Function
	
	''' <summary>
	''' Passes Nothing as the layout object along with the default printer and an empty final
	''' string.
	''' </summary>
	Public Function CreatePDFfromAutoCAD(ByVal strPDFFile As String, ByVal strDWGFile As String) As Integer
		CreatePDFfromAutoCAD = CreatePDFfromAutoCAD(strPDFFile, strDWGFile, Nothing, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), "")
	End Function
	
	Public Function CreatePDFfromAutoCAD(ByVal strPDFFile As String, ByVal strDWGFile As String, ByVal objLayout As Object) As Integer
		CreatePDFfromAutoCAD = CreatePDFfromAutoCAD(strPDFFile, strDWGFile, objLayout, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), "")
	End Function
	
	Public Function CreatePDFfromAutoCAD(ByVal strPDFFile As String, ByVal strDWGFile As String, ByVal objLayout As Object, ByVal strPrinter As String) As Integer
		CreatePDFfromAutoCAD = CreatePDFfromAutoCAD(strPDFFile, strDWGFile, objLayout, strPrinter, "")
	End Function
	
	''' <summary>
	''' A Sub, unlike CreatePDFfromCrystalReport2, which returns an Integer; three empty strings
	''' fill the remaining arguments.
	''' </summary>
	Public Sub CreatePDFfromCrystalReport(ByVal strPDFFile As String, ByVal strCrystalReport As String)
		CreatePDFfromCrystalReport(strPDFFile, strCrystalReport, "", "", "")
	End Sub
	
	Public Sub CreatePDFfromCrystalReport(ByVal strPDFFile As String, ByVal strCrystalReport As String, ByVal strRecSelFormula As String)
		CreatePDFfromCrystalReport(strPDFFile, strCrystalReport, strRecSelFormula, "", "")
	End Sub
	
	''' <summary>
	''' The trailing 0 values are the start page slot, as the five-argument overload shows by
	''' passing intStartPage there, and the slot after it.
	''' </summary>
	Public Function CreatePDFfromCrystalReport2(ByVal strPDFFile As String, ByVal strCrystalReport As String) As Integer
		CreatePDFfromCrystalReport2 = CreatePDFfromCrystalReport2(strPDFFile, strCrystalReport, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), "", 0, 0)
	End Function
	
	Public Function CreatePDFfromCrystalReport2(ByVal strPDFFile As String, ByVal strCrystalReport As String, ByVal strPrinter As String) As Integer
		CreatePDFfromCrystalReport2 = CreatePDFfromCrystalReport2(strPDFFile, strCrystalReport, strPrinter, "", 0, 0)
	End Function
	
	Public Function CreatePDFfromCrystalReport2(ByVal strPDFFile As String, ByVal strCrystalReport As String, ByVal strPrinter As String, ByVal strSaveWindowCaption As String) As Integer
		CreatePDFfromCrystalReport2 = CreatePDFfromCrystalReport2(strPDFFile, strCrystalReport, strPrinter, strSaveWindowCaption, 0, 0)
	End Function
	
	Public Function CreatePDFfromCrystalReport2(ByVal strPDFFile As String, ByVal strCrystalReport As String, ByVal strPrinter As String, ByVal strSaveWindowCaption As String, ByVal intStartPage As Integer) As Integer
		CreatePDFfromCrystalReport2 = CreatePDFfromCrystalReport2(strPDFFile, strCrystalReport, strPrinter, strSaveWindowCaption, intStartPage, 0)
	End Function
	
	''' <summary>
	''' The layouts array is forwarded unchanged; the default printer and an empty final string fill
	''' the rest.
	''' </summary>
	Public Function CreatePDFfromMultiAutoCAD(ByVal strPDFFile As String, ByVal strDWGFile As String, ByVal arrLayouts As System.Array) As Integer
		CreatePDFfromMultiAutoCAD = CreatePDFfromMultiAutoCAD(strPDFFile, strDWGFile, arrLayouts, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), "")
	End Function
	
	Public Function CreatePDFfromMultiAutoCAD(ByVal strPDFFile As String, ByVal strDWGFile As String, ByVal arrLayouts As System.Array, ByVal strPrinter As String) As Integer
		CreatePDFfromMultiAutoCAD = CreatePDFfromMultiAutoCAD(strPDFFile, strDWGFile, arrLayouts, strPrinter, "")
	End Function
	
	''' <summary>
	''' Defaults: default printer, no passwords, both flags False, empty header and footer strings
	''' with center alignment, six zeros and a final 1.
	''' </summary>
	Public Function CreatePDFfromExcel(ByVal strPDFFile As String, ByVal strExcelWorkbook As String, ByVal objExcelWorksheet As Object, ByVal strRange As String) As Integer
		CreatePDFfromExcel = CreatePDFfromExcel(strPDFFile, strExcelWorkbook, objExcelWorksheet, strRange, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), "", "", False, False, "", AlignType.pdoAlignCenter, "", AlignType.pdoAlignCenter, 0, 0, 0, 0, 0, 0, 1)
	End Function
	
	''' <summary>
	''' Told apart from the printer overload of the same arity only by the type of the fifth
	''' argument; a Boolean selects this one and a string selects the printer version.
	''' </summary>
	Public Function CreatePDFfromExcel(ByVal strPDFFile As String, ByVal strExcelWorkbook As String, ByVal objExcelWorksheet As Object, ByVal strRange As String, ByVal blnLandscape As Boolean) As Integer
		CreatePDFfromExcel = CreatePDFfromExcel(strPDFFile, strExcelWorkbook, objExcelWorksheet, strRange, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), "", "", False, blnLandscape, "", AlignType.pdoAlignCenter, "", AlignType.pdoAlignCenter, 0, 0, 0, 0, 0, 0, 1)
	End Function
	
	''' <summary>
	''' Landscape and the password are forwarded; the printer stays the decoded default.
	''' </summary>
	Public Function CreatePDFfromExcel(ByVal strPDFFile As String, ByVal strExcelWorkbook As String, ByVal objExcelWorksheet As Object, ByVal strRange As String, ByVal blnLandscape As Boolean, ByVal strPassword As String) As Integer
		CreatePDFfromExcel = CreatePDFfromExcel(strPDFFile, strExcelWorkbook, objExcelWorksheet, strRange, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), strPassword, "", False, blnLandscape, "", AlignType.pdoAlignCenter, "", AlignType.pdoAlignCenter, 0, 0, 0, 0, 0, 0, 1)
	End Function
	
	Public Function CreatePDFfromExcel(ByVal strPDFFile As String, ByVal strExcelWorkbook As String, ByVal objExcelWorksheet As Object, ByVal strRange As String, ByVal blnLandscape As Boolean, ByVal strPassword As String, ByVal strWriteResPassword As String) As Integer
		CreatePDFfromExcel = CreatePDFfromExcel(strPDFFile, strExcelWorkbook, objExcelWorksheet, strRange, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), strPassword, strWriteResPassword, False, blnLandscape, "", AlignType.pdoAlignCenter, "", AlignType.pdoAlignCenter, 0, 0, 0, 0, 0, 0, 1)
	End Function
	
	''' <summary>
	''' The fifth argument here is the printer name, so landscape stays False.
	''' </summary>
	Public Function CreatePDFfromExcel(ByVal strPDFFile As String, ByVal strExcelWorkbook As String, ByVal objExcelWorksheet As Object, ByVal strRange As String, ByVal strPrinter As String) As Integer
		CreatePDFfromExcel = CreatePDFfromExcel(strPDFFile, strExcelWorkbook, objExcelWorksheet, strRange, strPrinter, "", "", False, False, "", AlignType.pdoAlignCenter, "", AlignType.pdoAlignCenter, 0, 0, 0, 0, 0, 0, 1)
	End Function
	
	Public Function CreatePDFfromExcel(ByVal strPDFFile As String, ByVal strExcelWorkbook As String, ByVal objExcelWorksheet As Object, ByVal strRange As String, ByVal strPrinter As String, ByVal strPassword As String) As Integer
		CreatePDFfromExcel = CreatePDFfromExcel(strPDFFile, strExcelWorkbook, objExcelWorksheet, strRange, strPrinter, strPassword, "", False, False, "", AlignType.pdoAlignCenter, "", AlignType.pdoAlignCenter, 0, 0, 0, 0, 0, 0, 1)
	End Function
	
	Public Function CreatePDFfromExcel(ByVal strPDFFile As String, ByVal strExcelWorkbook As String, ByVal objExcelWorksheet As Object, ByVal strRange As String, ByVal strPrinter As String, ByVal strPassword As String, ByVal strWriteResPassword As String) As Integer
		CreatePDFfromExcel = CreatePDFfromExcel(strPDFFile, strExcelWorkbook, objExcelWorksheet, strRange, strPrinter, strPassword, strWriteResPassword, False, False, "", AlignType.pdoAlignCenter, "", AlignType.pdoAlignCenter, 0, 0, 0, 0, 0, 0, 1)
	End Function
	
	''' <summary>
	''' The two zeros sit where the four-argument overload puts the start and end slide.
	''' </summary>
	Public Function CreatePDFfromPowerPoint(ByVal strPDFFile As String, ByVal strPPDocument As String) As Integer
		CreatePDFfromPowerPoint = CreatePDFfromPowerPoint(strPDFFile, strPPDocument, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), 0, 0, False, False)
	End Function
	
	Public Function CreatePDFfromPowerPoint(ByVal strPDFFile As String, ByVal strPPDocument As String, ByVal intStartSlide As Integer, ByVal intEndSlide As Integer) As Integer
		CreatePDFfromPowerPoint = CreatePDFfromPowerPoint(strPDFFile, strPPDocument, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), intStartSlide, intEndSlide, False, False)
	End Function
	
	''' <summary>
	''' The four zeros fill the X, Y, width and height slots, as the longer overloads show by
	''' passing intX, intY, intWidth and intHeight there.
	''' </summary>
	Public Function CreatePDFfromImageFile(ByVal strPDFFile As String, ByVal strImagefile As String) As Integer
		CreatePDFfromImageFile = CreatePDFfromImageFile(strPDFFile, strImagefile, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), False, 0, 0, 0, 0, "")
	End Function
	
	Public Function CreatePDFfromImageFile(ByVal strPDFFile As String, ByVal strImagefile As String, ByVal strPrinter As String) As Integer
		CreatePDFfromImageFile = CreatePDFfromImageFile(strPDFFile, strImagefile, strPrinter, False, 0, 0, 0, 0, "")
	End Function
	
	Public Function CreatePDFfromImageFile(ByVal strPDFFile As String, ByVal strImagefile As String, ByVal strPrinter As String, ByVal blnLandscape As Boolean) As Integer
		CreatePDFfromImageFile = CreatePDFfromImageFile(strPDFFile, strImagefile, strPrinter, blnLandscape, 0, 0, 0, 0, "")
	End Function
	
	''' <summary>
	''' Differs from the overload that takes strSaveWindowCaption only in parameter types, so two
	''' integers select this one.
	''' </summary>
	Public Function CreatePDFfromImageFile(ByVal strPDFFile As String, ByVal strImagefile As String, ByVal strPrinter As String, ByVal blnLandscape As Boolean, ByVal intX As Integer, ByVal intY As Integer) As Integer
		CreatePDFfromImageFile = CreatePDFfromImageFile(strPDFFile, strImagefile, strPrinter, blnLandscape, intX, intY, 0, 0, "")
	End Function
	
	Public Function CreatePDFfromImageFile(ByVal strPDFFile As String, ByVal strImagefile As String, ByVal strPrinter As String, ByVal blnLandscape As Boolean, ByVal intX As Integer, ByVal intY As Integer, ByVal intWidth As Integer, ByVal intHeight As Integer) As Integer
		CreatePDFfromImageFile = CreatePDFfromImageFile(strPDFFile, strImagefile, strPrinter, blnLandscape, intX, intY, intWidth, intHeight, "")
	End Function
	
	''' <summary>
	''' Caption overload; position and size stay 0.
	''' </summary>
	Public Function CreatePDFfromImageFile(ByVal strPDFFile As String, ByVal strImagefile As String, ByVal strPrinter As String, ByVal blnLandscape As Boolean, ByVal strSaveWindowCaption As String) As Integer
		CreatePDFfromImageFile = CreatePDFfromImageFile(strPDFFile, strImagefile, strPrinter, blnLandscape, 0, 0, 0, 0, strSaveWindowCaption)
	End Function
	
	Public Sub CreatePSfromImageFile(ByVal strPSFile As String, ByVal strImagefile As String)
		CreatePSfromImageFile(strPSFile, strImagefile, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), False, 0, 0, 0, 0, "")
	End Sub
	
	Public Sub CreatePSfromImageFile(ByVal strPSFile As String, ByVal strImagefile As String, ByVal strPrinter As String, ByVal blnLandscape As Boolean, ByVal strSaveWindowCaption As String)
		CreatePSfromImageFile(strPSFile, strImagefile, strPrinter, blnLandscape, 0, 0, 0, 0, strSaveWindowCaption)
	End Sub
	
	''' <summary>
	''' Takes landscape and position but no printer, so the decoded default printer is forwarded.
	''' </summary>
	Public Sub CreatePSfromImageFile(ByVal strPSFile As String, ByVal strImagefile As String, ByVal blnLandscape As Boolean, ByVal intX As Integer, ByVal intY As Integer)
		CreatePSfromImageFile(strPSFile, strImagefile, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), blnLandscape, intX, intY, 0, 0, "")
	End Sub
	
	Public Sub CreatePSfromImageFile(ByVal strPSFile As String, ByVal strImagefile As String, ByVal blnLandscape As Boolean, ByVal intX As Integer, ByVal intY As Integer, ByVal intWidth As Integer, ByVal intHeight As Integer)
		CreatePSfromImageFile(strPSFile, strImagefile, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), blnLandscape, intX, intY, intWidth, intHeight, "")
	End Sub
	
	
	''' <summary>
	''' PrintPage handler called once per page. It selects frame intCurrentPage when the image has
	''' several frames, advances the counter, draws in fit, sized or natural mode, and asks for
	''' another page while frames remain. Example with three frames: calls draw frames 0, 1 and 2,
	''' the counter reaching 1, 2 and 3; after the third, 3 &lt; 3 is false, so printing stops and
	''' the counter is reset to 0.
	''' </summary>
	Private Sub PDFDocument_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
		Try
			If intTotalImagePages > 1 Then
				' SelectActiveFrame changes which frame CurrentImage draws, so it must come before
				' the DrawImage calls below.
				CurrentImage.SelectActiveFrame(System.Drawing.Imaging.FrameDimension.Page, intCurrentPage)
			End If
			intCurrentPage = intCurrentPage + 1
			If blnFitToPage Then
				' Drawing into a rectangle scales the image to the printable area of the page,
				' without keeping its aspect ratio.
				ev.Graphics.DrawImage(CurrentImage, ev.Graphics.VisibleClipBounds) 'draw current image
			ElseIf intImageWidth > 0 OrElse intImageHeight > 0 Then
				ev.Graphics.DrawImage(CurrentImage, intImageX, intImageY, intImageWidth, intImageHeight)
			Else
				' Without a size, GDI+ draws the image at the physical size given by its pixel
				' count and resolution.
				ev.Graphics.DrawImage(CurrentImage, intImageX, intImageY)
			End If
			lngTotalPages = lngTotalPages + 1
			' A single-frame image gives 1 < 1, false, so one page is printed.
			If intCurrentPage < intTotalImagePages Then 'any more pages ?
				ev.HasMorePages = True
				Return
			End If
			ev.HasMorePages = False
			intCurrentPage = 0
		Catch MyEx As Exception
			' The exception is swallowed; HasMorePages keeps its default of False, so the print
			' job ends on the page that failed.
			Return
		End Try
		
	End Sub
	
	''' <summary>
	''' Forwards with the run-time-decoded default printer as the only extra argument.
	''' </summary>
	Public Function CreatePDFfromMiscFile(ByVal strPDFFile As String, ByVal strMiscFile As String) As Integer
		CreatePDFfromMiscFile = CreatePDFfromMiscFile(strPDFFile, strMiscFile, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="))
	End Function
	
	''' <summary>
	''' The report names array is forwarded unchanged; the password and final argument stay empty.
	''' </summary>
	Public Function CreatePDFfromMultiAccessReport(ByVal strPDFFile As String, ByVal strDatabase As String, ByVal arrReportNames As System.Array) As Integer
		CreatePDFfromMultiAccessReport = CreatePDFfromMultiAccessReport(strPDFFile, strDatabase, arrReportNames, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), "", "")
	End Function
	
	Public Function CreatePDFfromMultiAccessReport(ByVal strPDFFile As String, ByVal strDatabase As String, ByVal arrReportNames As System.Array, ByVal strPrinter As String) As Integer
		CreatePDFfromMultiAccessReport = CreatePDFfromMultiAccessReport(strPDFFile, strDatabase, arrReportNames, strPrinter, "", "")
	End Function
	
	Public Function CreatePDFfromMultiAccessReport(ByVal strPDFFile As String, ByVal strDatabase As String, ByVal arrReportNames As System.Array, ByVal strPrinter As String, ByVal strPassword As String) As Integer
		CreatePDFfromMultiAccessReport = CreatePDFfromMultiAccessReport(strPDFFile, strDatabase, arrReportNames, strPrinter, strPassword, "")
	End Function
	
	''' <summary>
	''' The viewer object is passed through first and is required by the longer overload.
	''' </summary>
	Public Function CreatePDFfromSnapshotFile(ByVal objSnapshotViewer As Object, ByVal strPDFFile As String, ByVal strSnapshotFile As String) As Integer
		CreatePDFfromSnapshotFile = CreatePDFfromSnapshotFile(objSnapshotViewer, strPDFFile, strSnapshotFile, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), "")
	End Function
	
	Public Sub CreatePSfromSnapshotFile(ByVal objSnapshotViewer As Object, ByVal strPSFile As String, ByVal strSnapshotFile As String)
		CreatePSfromSnapshotFile(objSnapshotViewer, strPSFile, strSnapshotFile, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), "")
	End Sub
	
	Public Function CreatePDFfromPub(ByVal strPDFFile As String, ByVal strPubFile As String) As Integer
		CreatePDFfromPub = CreatePDFfromPub(strPDFFile, strPubFile, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="))
	End Function
	
	Public Function CreatePDFfromVisio(ByVal strPDFFile As String, ByVal strVisioFile As String) As Integer
		CreatePDFfromVisio = CreatePDFfromVisio(strPDFFile, strVisioFile, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), "")
	End Function
	
	''' <summary>
	''' Forwards with the decoded default printer and four empty strings after it.
	''' </summary>
	Public Sub CreatePSfromAccessReport(ByVal strPSFile As String, ByVal strDatabase As String, ByVal strReportName As String)
		CreatePSfromAccessReport(strPSFile, strDatabase, strReportName, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), "", "", "", "")
	End Sub
	
	Public Sub CreatePSfromAutoCAD(ByVal strPSFile As String, ByVal strDWGFile As String)
		CreatePSfromAutoCAD(strPSFile, strDWGFile, Nothing, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), "")
	End Sub
	
	Public Sub CreatePSfromCrystalReport(ByVal strPSFile As String, ByVal strCrystalReport As String)
		' Start and end page are both 0, the same slots the page-range overload fills.
		CreatePSfromCrystalReport(strPSFile, strCrystalReport, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), "", 0, 0)
	End Sub
	
	Public Sub CreatePSfromCrystalReport(ByVal strPSFile As String, ByVal strCrystalReport As String, ByVal intStartPage As Integer, ByVal intEndPage As Integer)
		CreatePSfromCrystalReport(strPSFile, strCrystalReport, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), "", intStartPage, intEndPage)
	End Sub
	
	Public Sub CreatePSfromCrystalReport(ByVal strPSFile As String, ByVal strCrystalReport As String, ByVal strPrinter As String, ByVal strSaveWindowCaption As String)
		CreatePSfromCrystalReport(strPSFile, strCrystalReport, strPrinter, strSaveWindowCaption, 0, 0)
	End Sub
	
	''' <summary>
	''' Same default set as the matching CreatePDFfromExcel overload, writing PostScript instead.
	''' </summary>
	Public Sub CreatePSfromExcel(ByVal strPSFile As String, ByVal strExcelWorkbook As String, ByVal objExcelWorksheet As Object, ByVal strRange As String)
		CreatePSfromExcel(strPSFile, strExcelWorkbook, objExcelWorksheet, strRange, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), "", "", False, False, "", AlignType.pdoAlignCenter, "", AlignType.pdoAlignCenter, 0, 0, 0, 0, 0, 0, 1)
	End Sub
	
	Public Sub CreatePSfromExcel(ByVal strPSFile As String, ByVal strExcelWorkbook As String, ByVal objExcelWorksheet As Object, ByVal strRange As String, ByVal strPrinter As String, ByVal strPassword As String, ByVal strWriteResPassword As String)
		CreatePSfromExcel(strPSFile, strExcelWorkbook, objExcelWorksheet, strRange, strPrinter, strPassword, strWriteResPassword, False, False, "", AlignType.pdoAlignCenter, "", AlignType.pdoAlignCenter, 0, 0, 0, 0, 0, 0, 1)
	End Sub
	
	''' <summary>
	''' Lists the files matching a pattern in a folder in two passes, first counting and then
	''' recording name, length and timestamp, optionally sorts them by name through a comparer over
	''' that table, deletes any existing output and merges the full paths into one PDF. If nothing
	''' matches, it returns without touching the output file. Any failure is rethrown as a new
	''' Exception wrapping the original.
	''' </summary>
	Public Sub CreatePDFfromMultiPDFinDir(ByVal strPDFFile As String, ByVal strDirectory As String, ByVal strFiles As String, ByVal lngSortType As SortType)
		Dim i As Integer
		Dim strFile As String
		Dim Path As String
		Dim Files(,) As Object
		Dim sortarr() As Integer
		Dim strNames() As String
		Dim objsort As ArrayComparison.LateBoundArrayComparer
		Try
			' A blank or all-space pattern is replaced by a decoded default pattern.
			If Trim(strFiles) = "" Then
				strFiles = StringUtil.DecodeBase64Unicode("KgAuAHAAZABmAA==")
			End If
			Path = strDirectory
			
			' A decoded separator is appended when missing so that Path & name forms a full path
			' for FileLen, FileDateTime and the merge.
			If Right(Path, 1) <> StringUtil.DecodeBase64Unicode("XAA=") Then
				Path = Path & StringUtil.DecodeBase64Unicode("XAA=")
			End If
			' Dir with a pattern starts a new enumeration; each later Dir() with no argument
			' returns the next match, and "" means none are left.
			strFile = Dir(Path & strFiles)
			If strFile = "" Then
				Exit Sub
			End If
			
			'counting the files
			strFile = Dir()
			' This loop counts only the matches after the first, so i ends at N-1; with three
			' files a, b and c it reaches 2, and ReDim Files(2, 2) gives exactly three rows.
			Do While strFile <> ""
				i = i + 1
				strFile = Dir()
			Loop 
			' Columns 0, 1 and 2 hold the file name, its length and its last-write timestamp.
			ReDim Files(i, 2)
			
			'getting file properties
			i = 0
			' Calling Dir with the pattern again restarts the enumeration from the first match for
			' the filling pass.
			strFile = Dir(Path & strFiles)
			Do While strFile <> ""
				Files(i, 0) = strFile
				Files(i, 1) = FileLen(Path & strFile)
				Files(i, 2) = FileDateTime(Path & strFile)
				i = i + 1
				strFile = Dir()
			Loop 
			
			' Both arrays get one element per row of Files, indexes 0 to N-1.
			ReDim sortarr(UBound(Files, 1))
			ReDim strNames(UBound(Files, 1))
			
			For i = 0 To UBound(Files, 1)
				' sortarr starts as the identity order 0, 1, 2, ..., N-1.
				sortarr(i) = i
				' strNames holds full paths in Dir order until a sort by name below reorders it
				' with sortarr, and this array is what the merge receives.
				strNames(i) = Path & Files(i, 0)
			Next i
			' For example a value of 5 or -1 falls back to pdoSortNone.
			If lngSortType < SortType.pdoSortNone Or lngSortType > SortType.pdoSortByName Then
				lngSortType = SortType.pdoSortNone
			End If
			
			If lngSortType = SortType.pdoSortByName Then
				' The comparer reads the Files table, so sortarr is ordered as a list of row
				' indexes, not as the rows themselves; strNames is reordered along with it.
				objsort = New ArrayComparison.LateBoundArrayComparer(Files)
				Array.Sort(sortarr, strNames, objsort)
			End If
			
			' Kill throws if the existing file is locked, and the catch below rethrows that
			' failure.
			If File.Exists(strPDFFile) = True Then
				Kill(strPDFFile)
			End If
			' Receives the paths in Dir order, or in name order when sorting was requested.
			CreatePDFfromMultiPDF(strPDFFile, strNames)
		Catch e As Exception
			' e.ToString becomes the message, so the new exception carries the original type,
			' message and stack trace, and e stays available as InnerException.
			Throw New Exception(e.ToString, e)
		End Try
	End Sub
	
	''' <summary>
	''' Unlike the single-sheet Excel overloads, this passes Nothing, not False and 1, for the
	''' landscape slot and the final slot.
	''' </summary>
	Public Function CreatePDFfromMultiExcel(ByVal strPDFFile As String, ByVal strExcelWorkbook As String, ByVal arrExcelWorksheets As System.Array, ByVal arrRanges As System.Array) As Integer
		CreatePDFfromMultiExcel = CreatePDFfromMultiExcel(strPDFFile, strExcelWorkbook, arrExcelWorksheets, arrRanges, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), "", "", False, Nothing, "", AlignType.pdoAlignCenter, "", AlignType.pdoAlignCenter, 0, 0, 0, 0, 0, 0, Nothing)
	End Function
	
	''' <summary>
	''' Passwords and printer are forwarded; the remaining slots get the same defaults as the
	''' shorter overload.
	''' </summary>
	Public Function CreatePDFfromMultiExcel(ByVal strPDFFile As String, ByVal strExcelWorkbook As String, ByVal arrExcelWorksheets As System.Array, ByVal arrRanges As System.Array, ByVal strPrinter As String, ByVal strPassword As String, ByVal strWriteResPassword As String) As Integer
		CreatePDFfromMultiExcel = CreatePDFfromMultiExcel(strPDFFile, strExcelWorkbook, arrExcelWorksheets, arrRanges, strPrinter, strPassword, strWriteResPassword, False, Nothing, "", AlignType.pdoAlignCenter, "", AlignType.pdoAlignCenter, 0, 0, 0, 0, 0, 0, Nothing)
	End Function
	
	Public Sub CreatePSfromMiscFile(ByVal strPSFile As String, ByVal strMiscFile As String)
		CreatePSfromMiscFile(strPSFile, strMiscFile, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="))
	End Sub
	
	Public Sub CreatePSfromPowerPoint(ByVal strPSFile As String, ByVal strPPDocument As String)
		CreatePSfromPowerPoint(strPSFile, strPPDocument, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), 0, 0, False, False)
	End Sub
	
	''' <summary>
	''' Forwards the slide range with the default printer; both trailing flags are False.
	''' </summary>
	Public Sub CreatePSfromPowerPoint(ByVal strPSFile As String, ByVal strPPDocument As String, ByVal intStartSlide As Integer, ByVal intEndSlide As Integer)
		CreatePSfromPowerPoint(strPSFile, strPPDocument, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), intStartSlide, intEndSlide, False, False)
	End Sub
	
	Public Sub CreatePSfromPub(ByVal strPSFile As String, ByVal strPubFile As String)
		CreatePSfromPub(strPSFile, strPubFile, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="))
	End Sub
	
	''' <summary>
	''' Default text layout: four flags False, pdoAlignRight alignment, the numeric slots 0 and the
	''' final flag False.
	''' </summary>
	Public Sub CreatePSfromTextFile(ByVal strPSFile As String, ByVal strTextfile As String)
		CreatePSfromTextFile(strPSFile, strTextfile, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), False, "", False, 0, 0, False, False, False, False, AlignType.pdoAlignRight, 0, 0, 0, 0, False)
	End Sub
	
	Public Sub CreatePSfromTextFile2(ByVal strPSFile As String, ByVal strTextfile As String)
		CreatePSfromTextFile2(strPSFile, strTextfile, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), "")
	End Sub
	
	Public Sub CreatePSfromVisio(ByVal strPSFile As String, ByVal strVisioFile As String)
		CreatePSfromVisio(strPSFile, strVisioFile, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), "")
	End Sub
	
	''' <summary>
	''' Word defaults: empty passwords and page list, flags False and pdoAlignRight alignment.
	''' </summary>
	Public Sub CreatePSfromWord(ByVal strPSFile As String, ByVal strWordDocument As String)
		CreatePSfromWord(strPSFile, strWordDocument, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), "", "", "", False, False, False, AlignType.pdoAlignRight, False)
	End Sub
	
	''' <summary>
	''' Differs from the three-argument page overload only by also taking the printer and both
	''' passwords.
	''' </summary>
	Public Sub CreatePSfromWord(ByVal strPSFile As String, ByVal strWordDocument As String, ByVal strPrinter As String, ByVal strPassword As String, ByVal strWritePassword As String, ByVal strPages As String)
		CreatePSfromWord(strPSFile, strWordDocument, strPrinter, strPassword, strWritePassword, strPages, False, False, False, AlignType.pdoAlignRight, False)
	End Sub
	
	Public Sub CreatePSfromWord(ByVal strPSFile As String, ByVal strWordDocument As String, ByVal strPages As String)
		CreatePSfromWord(strPSFile, strWordDocument, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), "", "", strPages, False, False, False, AlignType.pdoAlignRight, False)
	End Sub
	
	''' <summary>
	''' Same defaults as CreatePSfromTextFile, producing a PDF.
	''' </summary>
	Public Function CreatePDFfromTextFile(ByVal strPDFFile As String, ByVal strTextfile As String) As Integer
		CreatePDFfromTextFile = CreatePDFfromTextFile(strPDFFile, strTextfile, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), False, "", False, 0, 0, False, False, False, False, AlignType.pdoAlignRight, 0, 0, 0, 0, False)
	End Function
	
	Public Function CreatePDFfromTextFile2(ByVal strPDFFile As String, ByVal strTextfile As String) As Integer
		CreatePDFfromTextFile2 = CreatePDFfromTextFile2(strPDFFile, strTextfile, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), "")
	End Function
	
	Public Function CreatePDFfromWord(ByVal strPDFFile As String, ByVal strWordDocument As String) As Integer
		CreatePDFfromWord = CreatePDFfromWord(strPDFFile, strWordDocument, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), "", "", "", False, False, False, AlignType.pdoAlignRight, False)
	End Function
	
	''' <summary>
	''' All six caller values are forwarded; flags stay False and alignment pdoAlignRight.
	''' </summary>
	Public Function CreatePDFfromWord(ByVal strPDFFile As String, ByVal strWordDocument As String, ByVal strPrinter As String, ByVal strPassword As String, ByVal strWritePassword As String, ByVal strPages As String) As Integer
		CreatePDFfromWord = CreatePDFfromWord(strPDFFile, strWordDocument, strPrinter, strPassword, strWritePassword, strPages, False, False, False, AlignType.pdoAlignRight, False)
	End Function
	
	Public Function CreatePDFfromWord(ByVal strPDFFile As String, ByVal strWordDocument As String, ByVal strPages As String) As Integer
		CreatePDFfromWord = CreatePDFfromWord(strPDFFile, strWordDocument, StringUtil.DecodeBase64Unicode("RwBkSF8LVREvCLuEGfToPNNWbrObAJSFNnVxPHAXiOUcEBBNJUWJYSMCnVXcNGORWEDpIB=="), "", "", strPages, False, False, False, AlignType.pdoAlignRight, False)
	End Function
	
	''' <summary>
	''' The page range and resolution go unchanged to AppState.GhostscriptNative.RenderPNGPages; no
	''' checks are made here.
	''' </summary>
	Public Sub CreatePNGfromPDF(ByVal strPDFFile As String, ByVal strPNGFile As String, ByVal intStartPage As Integer, ByVal intEndPage As Integer, ByVal intResolution As Integer)
		AppState.GhostscriptNative.RenderPNGPages(strPDFFile, strPNGFile, intStartPage, intEndPage, intResolution)
	End Sub
	
	''' <summary>
	''' Collect followed by WaitForPendingFinalizers blocks until the finalizers queued by the
	''' collection have run, so wrappers such as the late-bound COM objects released above are
	''' processed before this returns.
	''' </summary>
	Public Sub GarbageCollect()
		GC.Collect()
		GC.WaitForPendingFinalizers()
	End Sub
	
	''' <summary>
	''' Restores version, passwords and permissions to 0 or empty; the temp folder and Ghostscript
	''' path are left as they are.
	''' </summary>
	Public Sub ResetPDFProperties()
		AppState.GhostscriptNative.PDFVersion = 0
		AppState.GhostscriptNative.PDFPassword = String.Empty
		AppState.GhostscriptNative.PDFOwnerPassword = String.Empty
		AppState.GhostscriptNative.PDFPermissions = 0
	End Sub
	
	''' <summary>
	''' The user password is held in AppState.GhostscriptNative.PDFPassword, not in this instance.
	''' </summary>
	Public Property PDFPassword() As String
		Get
			PDFPassword = AppState.GhostscriptNative.PDFPassword
		End Get
		Set(ByVal Value As String)
			AppState.GhostscriptNative.PDFPassword = Value
		End Set
	End Property
	
	''' <summary>
	''' The owner password is held in AppState.GhostscriptNative.PDFOwnerPassword.
	''' </summary>
	Public Property PDFOwnerPassword() As String
		Get
			PDFOwnerPassword = AppState.GhostscriptNative.PDFOwnerPassword
		End Get
		Set(ByVal Value As String)
			AppState.GhostscriptNative.PDFOwnerPassword = Value
		End Set
	End Property
	
	''' <summary>
	''' Permissions are held in AppState.GhostscriptNative.PDFPermissions and read 0 after
	''' ResetPDFProperties.
	''' </summary>
	Public Property PDFPermissions() As Integer
		Get
			PDFPermissions = AppState.GhostscriptNative.PDFPermissions
		End Get
		Set(ByVal Value As Integer)
			AppState.GhostscriptNative.PDFPermissions = Value
		End Set
	End Property
	
	''' <summary>
	''' The version is held in AppState.GhostscriptNative.PDFVersion. A stored number outside the
	''' enum is returned as an undefined PDFVersionType value rather than raising an error.
	''' </summary>
	Public Property PDFVersion() As PDFVersionType
		Get
			PDFVersion = CType(AppState.GhostscriptNative.PDFVersion, PDFVersionType)
		End Get
		Set(ByVal Value As PDFVersionType)
			AppState.GhostscriptNative.PDFVersion = Value
		End Set
	End Property
	
	''' <summary>
	''' Stored in AppState.GhostscriptNative.TempFilePath. A value set through this setter is always
	''' stored with a trailing backslash.
	''' </summary>
	Public Property TempFilePath() As String
		Get
			TempFilePath = AppState.GhostscriptNative.TempFilePath
		End Get
		Set(ByVal Value As String)
			Try
				' CreateDirectory does nothing if the folder already exists and creates missing
				' parent folders; if it throws, the empty catch leaves the previous TempFilePath
				' in place with no error reported.
				Directory.CreateDirectory(Value)
				If Right(Value, 1) <> StringUtil.DecodeBase64Unicode("XAA=") Then Value = Value & StringUtil.DecodeBase64Unicode("XAA=")
				AppState.GhostscriptNative.TempFilePath = Value
			Catch
			End Try
		End Set
	End Property
	
	''' <summary>
	''' Stored in AppState.GhostscriptNative.GhostScriptFilePath. The one-argument Print overload
	''' uses this value as its Ghostscript path.
	''' </summary>
	Public Property GhostScriptFilePath() As String
		Get
			GhostScriptFilePath = AppState.GhostscriptNative.GhostScriptFilePath
		End Get
		Set(ByVal Value As String)
			AppState.GhostscriptNative.GhostScriptFilePath = Value
		End Set
	End Property
	
	''' <summary>
	''' Deletes every file in the user's cookies folder (CSIDL 33, from GetSpecialFolderPath) whose
	''' name contains the prefix and ends in .txt. The wildcard on each side allows any text around
	''' the prefix. If Kill fails on a file, the exception ends the loop. The function always returns
	''' Nothing.
	''' </summary>
	Private Function ClearTempFiles() As Object
		Dim strMatch As String
		Dim strFolder As String
		Dim strPrefix As String
		strFolder = GetSpecialFolderPath(PathKind.Cookies)
		strPrefix = StringUtil.DecodeBase64Unicode("cgBlAGcAbgBvAHcAWwA=")
		' The pattern, with a wildcard on each side of the decoded prefix and a decoded suffix,
		' starts the Dir enumeration; each Dir() in the loop returns the next name, and the empty
		' string ends it.
		strMatch = Dir(strFolder & StringUtil.DecodeBase64Unicode("KgA=") & strPrefix & StringUtil.DecodeBase64Unicode("KgAuAHQAeAB0AA=="))
		Do While strMatch <> ""
			' Dir returns bare file names, so the folder is joined back on before the delete.
			Kill(strFolder & strMatch)
			strMatch = Dir()
		Loop 
		
	End Function
	
	Private Enum PathKind
		Cookies = 33
	End Enum
	
End Class
End Namespace
