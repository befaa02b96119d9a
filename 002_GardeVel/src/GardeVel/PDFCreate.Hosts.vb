Option Strict Off
Option Explicit On

Namespace GardeVel
Partial Public NotInheritable Class PDFCreate
	Public Function CreatePDFfromAccessReport(ByVal strPDFFile As String, ByVal strDatabase As String, ByVal strReportName As String, ByVal strPrinter As String, ByVal strPassword As String, ByVal strFilter As String, ByVal strWhereCondition As String, ByVal strSaveWindowCaption As String) As Integer
		Throw New NotImplementedException()
	End Function

	Public Sub CreatePSfromAccessReport(ByVal strPSFile As String, ByVal strDatabase As String, ByVal strReportName As String, ByVal strPrinter As String, ByVal strPassword As String, ByVal strFilter As String, ByVal strWhereCondition As String, ByVal strSaveWindowCaption As String)
		Throw New NotImplementedException()
	End Sub

	Public Function CreatePDFfromMultiAccessReport(ByVal strPDFFile As String, ByVal strDatabase As String, ByVal arrReportNames As System.Array, ByVal strPrinter As String, ByVal strPassword As String, ByVal strSaveWindowCaption As String) As Integer
		Throw New NotImplementedException()
	End Function

	Public Function CreatePDFfromAutoCAD(ByVal strPDFFile As String, ByVal strDWGFile As String, ByVal objLayout As Object, ByVal strPrinter As String, ByVal strValue As String) As Integer
		Throw New NotImplementedException()
	End Function

	Public Sub CreatePSfromAutoCAD(ByVal strPSFile As String, ByVal strDWGFile As String, ByVal objLayout As Object, ByVal strPrinter As String, ByVal strValue As String)
		Throw New NotImplementedException()
	End Sub

	Public Function CreatePDFfromMultiAutoCAD(ByVal strPDFFile As String, ByVal strDWGFile As String, ByVal arrLayouts As System.Array, ByVal strPrinter As String, ByVal strValue As String) As Integer
		Throw New NotImplementedException()
	End Function

	Public Sub CreatePDFfromCrystalReport(ByVal strPDFFile As String, ByVal strCrystalReport As String, ByVal strRecSelFormula As String, ByVal strValue1 As String, ByVal strValue2 As String)
		Throw New NotImplementedException()
	End Sub

	Public Function CreatePDFfromCrystalReport2(ByVal strPDFFile As String, ByVal strCrystalReport As String, ByVal strPrinter As String, ByVal strSaveWindowCaption As String, ByVal intStartPage As Integer, ByVal intEndPage As Integer) As Integer
		Throw New NotImplementedException()
	End Function

	Public Sub CreatePSfromCrystalReport(ByVal strPSFile As String, ByVal strCrystalReport As String, ByVal strPrinter As String, ByVal strSaveWindowCaption As String, ByVal intStartPage As Integer, ByVal intEndPage As Integer)
		Throw New NotImplementedException()
	End Sub

	Public Function CreatePDFfromWebPage(ByVal strPDFFile As String, ByVal strURL As String, ByVal strPrinter As String, ByVal blnFlag As Boolean) As Integer
		Throw New NotImplementedException()
	End Function

	Public Function CreatePDFfromSnapshotFile(ByVal objSnapshotViewer As Object, ByVal strPDFFile As String, ByVal strSnapshotFile As String, ByVal strPrinter As String, ByVal strSaveWindowCaption As String) As Integer
		Throw New NotImplementedException()
	End Function

	Public Sub CreatePSfromSnapshotFile(ByVal objSnapshotViewer As Object, ByVal strPSFile As String, ByVal strSnapshotFile As String, ByVal strPrinter As String, ByVal strSaveWindowCaption As String)
		Throw New NotImplementedException()
	End Sub

	Public Function CreatePDFfromMiscFile(ByVal strPDFFile As String, ByVal strMiscFile As String, ByVal strPrinter As String) As Integer
		Throw New NotImplementedException()
	End Function

	Public Sub CreatePSfromMiscFile(ByVal strPSFile As String, ByVal strMiscFile As String, ByVal strPrinter As String)
		Throw New NotImplementedException()
	End Sub
End Class
End Namespace
