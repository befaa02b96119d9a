Option Strict Off
Option Explicit On

Namespace GardeVel
Partial Public Class Document
    Public Sub Print(ByVal strText As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub Print(ByVal strText As String, ByVal intStyle As TextStyleType, ByVal lngColor As Integer, ByVal sngSize As Single, ByVal strFont As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub Println(ByVal strText As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub Println(ByVal strText As String, ByVal intJustify As TextJustifyType, ByVal intStyle As TextStyleType, ByVal lngColor As Integer, ByVal sngSize As Single, ByVal strFont As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub TwoDArrayToTable(ByVal arrData As Object, ByVal intFormat As TableType, ByVal blnFlag1 As Boolean, ByVal strFont As String, ByVal sngSize As Single, ByVal intValue1 As Integer, ByVal intAlign As ParagraphAlignType, ByVal intValue2 As Integer, ByVal blnFlag2 As Boolean, ByVal blnFlag3 As Boolean, ByVal blnFlag4 As Boolean, ByVal blnFlag5 As Boolean, ByVal blnFlag6 As Boolean, ByVal blnFlag7 As Boolean, ByVal blnFlag8 As Boolean, ByVal blnFlag9 As Boolean, ByVal blnFlag10 As Boolean)
        Throw New NotImplementedException()
    End Sub

    Public Sub AddChart(ByVal arrData As Object, ByVal intChartType As ChartType, ByVal strTitle As String, ByVal strValueTitle As String, ByVal sngLeft As Single, ByVal sngTop As Single, ByVal sngWidth As Single, ByVal sngHeight As Single, ByVal sngValue1 As Single, ByVal sngValue2 As Single, ByVal blnFlag As Boolean)
        Throw New NotImplementedException()
    End Sub

    Public Function DataTableToArray(ByVal objTable As System.Data.DataTable, ByRef arrData As Object, ByVal blnHeaders As Boolean) As Integer
        Throw New NotImplementedException()
    End Function

    Public Sub AddTextFile(ByVal strTextFile As String, ByVal blnFlag1 As Boolean, ByVal strFont As String, ByVal sngSize As Single, ByVal sngValue As Single, ByVal intAlign As ParagraphAlignType, ByVal lngColor As ColorType, ByVal blnFlag2 As Boolean, ByVal blnFlag3 As Boolean, ByVal intAnimation As AnimationType, ByVal blnFlag4 As Boolean, ByVal blnFlag5 As Boolean, ByVal blnFlag6 As Boolean, ByVal blnFlag7 As Boolean)
        Throw New NotImplementedException()
    End Sub

    Public Function ExcelToTwoDArray(ByVal strFile As String, ByVal objSheet As Object, ByVal intStartRow As Integer, ByVal intStartColumn As Integer, ByVal intEndRow As Integer, ByVal intEndColumn As Integer, ByRef arrData As Object, ByVal blnFlag As Boolean, ByVal strPassword As String, ByVal strWritePassword As String) As Integer
        Throw New NotImplementedException()
    End Function

    Public Function XMLFileToArray(ByVal strFile As String, ByRef arrData As Object, ByVal blnHeaders As Boolean) As Integer
        Throw New NotImplementedException()
    End Function

    Public Sub FindAndReplace(ByVal strFind As String, ByVal strReplace As String, ByVal blnFlag1 As Boolean, ByVal blnFlag2 As Boolean)
        Throw New NotImplementedException()
    End Sub

    Private Sub ConvertToPdf(ByVal strPDF As String)
        Throw New NotImplementedException()
    End Sub

    Private Function GetUniqueFileName() As String
        Throw New NotImplementedException()
    End Function
End Class
End Namespace
