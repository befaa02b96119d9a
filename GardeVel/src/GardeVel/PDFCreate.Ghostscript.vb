Option Strict Off
Option Explicit On

Namespace GardeVel
Partial Public NotInheritable Class PDFCreate
	Public Sub New()
		strGhostScriptVersion = AppState.GhostscriptNative.GetVersionText()
		AppState.GhostscriptNative.TempFilePath = Path.GetTempPath()
		strPrinter = New System.Drawing.Printing.PrinterSettings().PrinterName
	End Sub

	Public Function CreatePDFfromPS(ByVal strPDFFile As String, ByVal strPSFile As String) As Integer
		CreatePDFfromPS = CreatePDFfromFiles(strPDFFile, New String() {strPSFile})
	End Function

	''' <summary>
	''' The PS files, in the array's order, into one PDF.
	''' </summary>
	Public Function CreatePDFfromMultiPS(ByVal strPDFFile As String, ByVal arrPSFiles As System.Array) As Integer
		CreatePDFfromMultiPS = CreatePDFfromFiles(strPDFFile, arrPSFiles)
	End Function

	''' <summary>
	''' The PDF files, in the array's order, into one PDF. Inputs encrypted with PDFPassword are
	''' read with it.
	''' </summary>
	Public Function CreatePDFfromMultiPDF(ByVal strPDFFile As String, ByVal arrPDFFiles As System.Array) As Integer
		CreatePDFfromMultiPDF = CreatePDFfromFiles(strPDFFile, arrPDFFiles)
	End Function

	' StartCreatingPDF, the conversion of the PS or PDF files in order, DoneCreatingPDF. The
	' document name that the events carry is the list of input files.
	Private Function CreatePDFfromFiles(ByVal strPDFFile As String, ByVal arrFiles As System.Array) As Integer
		Dim strFiles(arrFiles.Length - 1) As String
		Dim i As Integer
		For Each objFile As Object In arrFiles
			strFiles(i) = CStr(objFile)
			i = i + 1
		Next
		Dim strDocumentName As String = String.Join(", ", strFiles)
		RaiseEvent StartCreatingPDF(strPDFFile, strPrinter, strDocumentName)
		CreatePDFfromFiles = ConvertToPDF(strPDFFile, strFiles)
		RaiseEvent DoneCreatingPDF(blnCancel, strPDFFile, strPrinter, strDocumentName)
	End Function

	''' <summary>
	''' The PDF's page count, read by Ghostscript's PDF interpreter, with PDFPassword so that the
	''' PDFs this library encrypts can be counted.
	''' </summary>
	Public Function GetTotalPages(ByVal strPDFFile As String) As Integer
		If Not File.Exists(strPDFFile) Then Throw New FileNotFoundException("PDF file not found.", strPDFFile)
		Return CInt(AppState.GhostscriptNative.RunGhostscript("-q", "-dNODISPLAY", "-dNOSAFER", "-dBATCH", "-sPDFPassword=" & PDFPassword, "-sPDFInput=" & strPDFFile, "-c", "PDFInput (r) file runpdfbegin pdfpagecount = quit").Trim())
	End Function

	''' <summary>
	''' Prints the PDF on the named Windows printer with the Ghostscript program at
	''' strGhostScriptPath (its mswinpr2 device) and waits for it to end; a page number of 0 leaves
	''' that end of the range open. blnQueryUser shows Windows' print dialog first, blnFitPage
	''' scales each page to the paper. A nonzero exit code throws.
	''' </summary>
	Public Sub Print(ByVal strFile As String, ByVal strGhostScriptPath As String, ByVal strPrinter As String, ByVal intNumCopies As Integer, ByVal intFirstPage As Integer, ByVal intLastPage As Integer, ByVal strPassword As String, ByVal blnQueryUser As Boolean, ByVal blnFitPage As Boolean)
		Dim strArgs As String = "-dNOPAUSE -dBATCH -dSAFER -dNoCancel -sDEVICE=mswinpr2 ""-sOutputFile=%printer%" & strPrinter & """ -dNumCopies=" & intNumCopies
		If intFirstPage > 0 Then strArgs = strArgs & " -dFirstPage=" & intFirstPage
		If intLastPage > 0 Then strArgs = strArgs & " -dLastPage=" & intLastPage
		If strPassword <> "" Then strArgs = strArgs & " ""-sPDFPassword=" & strPassword & """"
		If blnQueryUser Then strArgs = strArgs & " -dQueryUser=1"
		If blnFitPage Then strArgs = strArgs & " -dPDFFitPage"
		Dim gs As Process = Process.Start(New ProcessStartInfo(strGhostScriptPath, strArgs & " -f """ & strFile & """") With {.UseShellExecute = False, .CreateNoWindow = True})
		gs.WaitForExit()
		If gs.ExitCode <> 0 Then Throw New Exception("Ghostscript could not print " & strFile & " on " & strPrinter & " (exit code " & gs.ExitCode & ").")
	End Sub

	''' <summary>
	''' The special folder's path, with a trailing backslash, from SHGetSpecialFolderPath (shell32,
	''' so Windows only). A failed call throws, so that the caller never works on a blank folder.
	''' </summary>
	Private Function GetSpecialFolderPath(ByVal lngFolder As PathKind) As String
		Dim strPath As New String(Chr(0), 260)
		If Not SHGetSpecialFolderPath(0, strPath, lngFolder, False) Then Throw New Exception("Special folder " & lngFolder & " not found.")
		strPath = Left(strPath, InStr(strPath, Chr(0)) - 1)
		If Right(strPath, 1) <> "\" Then strPath = strPath & "\"
		GetSpecialFolderPath = strPath
	End Function
End Class
End Namespace
