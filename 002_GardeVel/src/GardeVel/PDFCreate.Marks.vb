Option Strict Off
Option Explicit On

Namespace GardeVel
Partial Public NotInheritable Class PDFCreate
	Public Sub SetBookmarks(ByVal strPSFile As String, ByVal strBookmarks(,) As String, ByVal blnClearBookmarks As Boolean, ByVal intValue1 As Integer, ByVal intValue2 As Integer, ByVal intValue3 As Integer, ByVal lngFitPage As FitPageType)
		Throw New NotImplementedException()
	End Sub

	Public Sub SetNote(ByVal strPSFile As String, ByVal strNote As String, ByVal strCoordinates() As String, ByVal intToPage As Integer, ByVal blnOpen As Boolean, ByVal strColor() As String, ByVal strAuthor As String)
		Throw New NotImplementedException()
	End Sub

	Public Sub SetDocumentInfo(ByVal strPSFile As String, ByVal strTitle As String, ByVal strAuthor As String, ByVal strSubject As String, ByVal strKeywords As String)
		Throw New NotImplementedException()
	End Sub

	Public Sub SetRotatedWatermark(ByVal strPSFile As String, ByVal strText As String, ByVal strFont As String, ByVal intValue As Integer, ByVal blnFlag1 As Boolean, ByVal blnFlag2 As Boolean, ByVal sngValue1 As Single, ByVal sngValue2 As Single)
		Throw New NotImplementedException()
	End Sub
End Class
End Namespace
