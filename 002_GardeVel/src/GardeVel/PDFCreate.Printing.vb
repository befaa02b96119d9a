Option Strict Off
Option Explicit On

Namespace GardeVel
Partial Public NotInheritable Class PDFCreate
	Public Function CreatePDFfromImageFile(ByVal strPDFFile As String, ByVal strImagefile As String, ByVal strPrinter As String, ByVal blnLandscape As Boolean, ByVal intX As Integer, ByVal intY As Integer, ByVal intWidth As Integer, ByVal intHeight As Integer, ByVal strSaveWindowCaption As String) As Integer
		Throw New NotImplementedException()
	End Function

	Public Sub CreatePSfromImageFile(ByVal strPSFile As String, ByVal strImagefile As String, ByVal strPrinter As String, ByVal blnLandscape As Boolean, ByVal intX As Integer, ByVal intY As Integer, ByVal intWidth As Integer, ByVal intHeight As Integer, ByVal strSaveWindowCaption As String)
		Throw New NotImplementedException()
	End Sub

	Public Function CreatePDFfromTextFile2(ByVal strPDFFile As String, ByVal strTextfile As String, ByVal strPrinter As String, ByVal strSaveWindowCaption As String) As Integer
		Throw New NotImplementedException()
	End Function

	Public Sub CreatePSfromTextFile2(ByVal strPSFile As String, ByVal strTextfile As String, ByVal strPrinter As String, ByVal strSaveWindowCaption As String)
		Throw New NotImplementedException()
	End Sub
End Class
End Namespace
