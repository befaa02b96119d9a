Option Strict Off
Option Explicit On

Namespace GardeVel
Partial Public NotInheritable Class PDFCreate
	Public Sub New()
		strGhostScriptVersion = AppState.GhostscriptNative.GetVersionText()
		AppState.GhostscriptNative.OutputBuffer = Path.GetTempPath()
		strPrinter = New System.Drawing.Printing.PrinterSettings().PrinterName
	End Sub

	Public Function CreatePDFfromPS(ByVal strPDFFile As String, ByVal strPSFile As String) As Integer
		Throw New NotImplementedException()
	End Function

	Public Function CreatePDFfromMultiPS(ByVal strPDFFile As String, ByVal arrPSFiles As System.Array) As Integer
		Throw New NotImplementedException()
	End Function

	Public Function CreatePDFfromMultiPDF(ByVal strPDFFile As String, ByVal arrPDFFiles As System.Array) As Integer
		Throw New NotImplementedException()
	End Function

	''' <summary>
	''' The PDF's page count, read by Ghostscript's PDF interpreter.
	''' </summary>
	Public Function GetTotalPages(ByVal strPDFFile As String) As Integer
		If Not File.Exists(strPDFFile) Then Throw New FileNotFoundException("PDF file not found.", strPDFFile)
		Return CInt(AppState.GhostscriptNative.RunGhostscript("-q", "-dNODISPLAY", "-dNOSAFER", "-dBATCH", "-sPDFInput=" & strPDFFile, "-c", "PDFInput (r) file runpdfbegin pdfpagecount = quit").Trim())
	End Function

	Public Sub Print(ByVal strFile As String, ByVal strGhostScriptPath As String, ByVal strPrinter As String, ByVal intNumCopies As Integer, ByVal intFirstPage As Integer, ByVal intLastPage As Integer, ByVal strPassword As String, ByVal blnFlag1 As Boolean, ByVal blnFlag2 As Boolean)
		Throw New NotImplementedException()
	End Sub

	Private Function yxxNLN8Av(ByVal lngFolder As PathKind) As String
		Throw New NotImplementedException()
	End Function
End Class
End Namespace
