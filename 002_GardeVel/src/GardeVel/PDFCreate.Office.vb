Option Strict Off
Option Explicit On

Namespace GardeVel
Partial Public NotInheritable Class PDFCreate
	Public Function CreatePDFfromWord(ByVal strPDFFile As String, ByVal strWordDocument As String, ByVal strPrinter As String, ByVal strPassword As String, ByVal strWritePassword As String, ByVal strPages As String, ByVal blnFlag1 As Boolean, ByVal blnFlag2 As Boolean, ByVal blnFlag3 As Boolean, ByVal lngAlign As AlignType, ByVal blnFlag4 As Boolean) As Integer
		Throw New NotImplementedException()
	End Function

	Public Sub CreatePSfromWord(ByVal strPSFile As String, ByVal strWordDocument As String, ByVal strPrinter As String, ByVal strPassword As String, ByVal strWritePassword As String, ByVal strPages As String, ByVal blnFlag1 As Boolean, ByVal blnFlag2 As Boolean, ByVal blnFlag3 As Boolean, ByVal lngAlign As AlignType, ByVal blnFlag4 As Boolean)
		Throw New NotImplementedException()
	End Sub

	Public Function CreatePDFfromTextFile(ByVal strPDFFile As String, ByVal strTextfile As String, ByVal strPrinter As String, ByVal blnFlag1 As Boolean, ByVal strFontName As String, ByVal blnFlag2 As Boolean, ByVal intFontSize As Integer, ByVal lngColor As Integer, ByVal blnFlag3 As Boolean, ByVal blnFlag4 As Boolean, ByVal blnFlag5 As Boolean, ByVal blnFlag6 As Boolean, ByVal lngAlign As AlignType, ByVal sngValue1 As Single, ByVal sngValue2 As Single, ByVal sngValue3 As Single, ByVal sngValue4 As Single, ByVal blnFlag7 As Boolean) As Integer
		Throw New NotImplementedException()
	End Function

	Public Sub CreatePSfromTextFile(ByVal strPSFile As String, ByVal strTextfile As String, ByVal strPrinter As String, ByVal blnFlag1 As Boolean, ByVal strFontName As String, ByVal blnFlag2 As Boolean, ByVal intFontSize As Integer, ByVal lngColor As Integer, ByVal blnFlag3 As Boolean, ByVal blnFlag4 As Boolean, ByVal blnFlag5 As Boolean, ByVal blnFlag6 As Boolean, ByVal lngAlign As AlignType, ByVal sngValue1 As Single, ByVal sngValue2 As Single, ByVal sngValue3 As Single, ByVal sngValue4 As Single, ByVal blnFlag7 As Boolean)
		Throw New NotImplementedException()
	End Sub

	Public Function CreatePDFfromExcel(ByVal strPDFFile As String, ByVal strExcelWorkbook As String, ByVal objExcelWorksheet As Object, ByVal strRange As String, ByVal strPrinter As String, ByVal strPassword As String, ByVal strWriteResPassword As String, ByVal blnFlag1 As Boolean, ByVal blnLandscape As Boolean, ByVal strHeader As String, ByVal lngHeaderAlign As AlignType, ByVal strFooter As String, ByVal lngFooterAlign As AlignType, ByVal sngValue1 As Single, ByVal sngValue2 As Single, ByVal sngValue3 As Single, ByVal sngValue4 As Single, ByVal sngValue5 As Single, ByVal sngValue6 As Single, ByVal intValue As Integer) As Integer
		Throw New NotImplementedException()
	End Function

	Public Sub CreatePSfromExcel(ByVal strPSFile As String, ByVal strExcelWorkbook As String, ByVal objExcelWorksheet As Object, ByVal strRange As String, ByVal strPrinter As String, ByVal strPassword As String, ByVal strWriteResPassword As String, ByVal blnFlag1 As Boolean, ByVal blnLandscape As Boolean, ByVal strHeader As String, ByVal lngHeaderAlign As AlignType, ByVal strFooter As String, ByVal lngFooterAlign As AlignType, ByVal sngValue1 As Single, ByVal sngValue2 As Single, ByVal sngValue3 As Single, ByVal sngValue4 As Single, ByVal sngValue5 As Single, ByVal sngValue6 As Single, ByVal intValue As Integer)
		Throw New NotImplementedException()
	End Sub

	Public Function CreatePDFfromMultiExcel(ByVal strPDFFile As String, ByVal strExcelWorkbook As String, ByVal arrExcelWorksheets As System.Array, ByVal arrRanges As System.Array, ByVal strPrinter As String, ByVal strPassword As String, ByVal strWriteResPassword As String, ByVal blnFlag1 As Boolean, ByVal arrValues1 As System.Array, ByVal strHeader As String, ByVal lngHeaderAlign As AlignType, ByVal strFooter As String, ByVal lngFooterAlign As AlignType, ByVal sngValue1 As Single, ByVal sngValue2 As Single, ByVal sngValue3 As Single, ByVal sngValue4 As Single, ByVal sngValue5 As Single, ByVal sngValue6 As Single, ByVal arrValues2 As System.Array) As Integer
		Throw New NotImplementedException()
	End Function

	Public Function CreatePDFfromPowerPoint(ByVal strPDFFile As String, ByVal strPPDocument As String, ByVal strPrinter As String, ByVal intStartSlide As Integer, ByVal intEndSlide As Integer, ByVal blnFlag1 As Boolean, ByVal blnFlag2 As Boolean) As Integer
		Throw New NotImplementedException()
	End Function

	Public Sub CreatePSfromPowerPoint(ByVal strPSFile As String, ByVal strPPDocument As String, ByVal strPrinter As String, ByVal intStartSlide As Integer, ByVal intEndSlide As Integer, ByVal blnFlag1 As Boolean, ByVal blnFlag2 As Boolean)
		Throw New NotImplementedException()
	End Sub

	Public Function CreatePDFfromPub(ByVal strPDFFile As String, ByVal strPubFile As String, ByVal strPrinter As String) As Integer
		Throw New NotImplementedException()
	End Function

	Public Sub CreatePSfromPub(ByVal strPSFile As String, ByVal strPubFile As String, ByVal strPrinter As String)
		Throw New NotImplementedException()
	End Sub

	Public Function CreatePDFfromVisio(ByVal strPDFFile As String, ByVal strVisioFile As String, ByVal strPrinter As String, ByVal strSaveWindowCaption As String) As Integer
		Throw New NotImplementedException()
	End Function

	Public Sub CreatePSfromVisio(ByVal strPSFile As String, ByVal strVisioFile As String, ByVal strPrinter As String, ByVal strSaveWindowCaption As String)
		Throw New NotImplementedException()
	End Sub
End Class
End Namespace
