Option Strict Off
Option Explicit On

Namespace GardeVel
Partial Public NotInheritable Class PDFCreate
	''' <summary>
	''' Writes the bookmarks into the PS file as pdfmarks, one row of strBookmarks each: title; page
	''' to jump to, or a web address; left and top coordinates of the view; the number of children
	''' (the rows that follow, each with its own children, nest under it); the text style (0 plain,
	''' 1 italic, 2 bold, 3 bold italic); the colour "[r g b]". Blank cells are left out. The views
	''' follow lngFitPage; the PDF opens with its bookmarks shown, at intOpenPage with the view at
	''' intOpenLeft, intOpenTop. blnClearBookmarks removes the bookmarks earlier calls wrote there.
	''' </summary>
	Public Sub SetBookmarks(ByVal strPSFile As String, ByVal strBookmarks(,) As String, ByVal blnClearBookmarks As Boolean, ByVal intOpenPage As Integer, ByVal intOpenLeft As Integer, ByVal intOpenTop As Integer, ByVal lngFitPage As FitPageType)
		Dim marks As New System.Text.StringBuilder
		For i As Integer = 0 To strBookmarks.GetUpperBound(0)
			marks.Append("[/Title " & PSString(strBookmarks(i, 0)))
			If strBookmarks(i, 4) <> "" Then marks.Append(" /Count " & CInt(Val(strBookmarks(i, 4))))
			If IsNumeric(strBookmarks(i, 1)) Then
				marks.Append(" /Page " & CInt(strBookmarks(i, 1)) & " /View " & PSView(lngFitPage, strBookmarks(i, 2), strBookmarks(i, 3)))
			ElseIf strBookmarks(i, 1) <> "" Then
				marks.Append(" /Action << /Subtype /URI /URI " & PSString(strBookmarks(i, 1)) & " >>")
			End If
			If strBookmarks(i, 5) <> "" Then marks.Append(" /F " & CInt(Val(strBookmarks(i, 5))))
			If strBookmarks(i, 6) <> "" Then marks.Append(" /C " & PSNumbers(strBookmarks(i, 6).Trim("["c, "]"c, " "c).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)))
			marks.Append(" /OUT pdfmark" & vbLf)
		Next
		marks.Append("[/PageMode /UseOutlines /Page " & intOpenPage & " /View " & PSView(lngFitPage, CStr(intOpenLeft), CStr(intOpenTop)) & " /DOCVIEW pdfmark")
		AddToPS(strPSFile, "bookmarks", marks.ToString(), blnClearBookmarks)
	End Sub

	''' <summary>
	''' Writes a note (a text annotation) into the PS file: strCoordinates are its rectangle (left,
	''' bottom, right, top), strColor its red, green and blue parts from 0 to 1. "\n" in strNote
	''' starts a new paragraph.
	''' </summary>
	Public Sub SetNote(ByVal strPSFile As String, ByVal strNote As String, ByVal strCoordinates() As String, ByVal intToPage As Integer, ByVal blnOpen As Boolean, ByVal strColor() As String, ByVal strAuthor As String)
		AddToPS(strPSFile, "note", "[/Subtype /Text /Rect " & PSNumbers(strCoordinates) & " /SrcPg " & intToPage & " /Open " & LCase(CStr(blnOpen)) & _
			" /C " & PSNumbers(strColor) & " /T " & PSString(strAuthor) & " /Contents " & PSString(strNote.Replace("\n", vbLf)) & " /ANN pdfmark", False)
	End Sub

	''' <summary>Writes the PDF's document information into the PS file; blank fields are left out.</summary>
	Public Sub SetDocumentInfo(ByVal strPSFile As String, ByVal strTitle As String, ByVal strAuthor As String, ByVal strSubject As String, ByVal strKeywords As String)
		Dim marks As String = "["
		If strTitle <> "" Then marks &= "/Title " & PSString(strTitle) & " "
		If strAuthor <> "" Then marks &= "/Author " & PSString(strAuthor) & " "
		If strSubject <> "" Then marks &= "/Subject " & PSString(strSubject) & " "
		If strKeywords <> "" Then marks &= "/Keywords " & PSString(strKeywords) & " "
		AddToPS(strPSFile, "information", marks & "/DOCINFO pdfmark", False)
	End Sub

	''' <summary>
	''' Writes a watermark into the PS file, drawn over every page in grey: the lines of strText,
	''' each centred, in font strFont of intFontSize points, centred on the point at sngCenterX of
	''' the page's width and sngCenterY of its height, turned to the angle of the page's diagonal
	''' (blnDiagonal) or by 90 degrees, to read upward (blnUpward) or downward.
	''' </summary>
	Public Sub SetRotatedWatermark(ByVal strPSFile As String, ByVal strText As String, ByVal strFont As String, ByVal intFontSize As Integer, ByVal blnDiagonal As Boolean, ByVal blnUpward As Boolean, ByVal sngCenterX As Single, ByVal sngCenterY As Single)
		Dim lines() As String = strText.Replace(vbCrLf, vbLf).Split(ChrW(10))
		Dim draw As String = "gsave initgraphics currentpagedevice /PageSize get aload pop dup " & PSNumber(CDec(sngCenterY)) & " mul 2 index " & PSNumber(CDec(sngCenterX)) & " mul exch translate " & _
			IIf(blnDiagonal, "exch atan ", "pop pop 90 ") & IIf(blnUpward, "", "neg ") & "rotate " & PSString(strFont) & " cvn findfont " & intFontSize & " scalefont setfont 0.5 setgray "
		For i As Integer = 0 To lines.Length - 1
			draw &= PSString(lines(i)) & " dup stringwidth pop -2 div " & PSNumber(((lines.Length - 1) / 2 - i) * intFontSize * 1.2 - intFontSize * 0.35) & " moveto show "
		Next
		' The page procedure runs at the end of every page (BeginPage would run again at every
		' setpagedevice, and pdfwrite keeps each drawing). Rotated text would have pdfwrite turn a
		' page with little text of its own, so pages keep the orientation the PS gives them.
		AddToPS(strPSFile, "watermark", "<< /AutoRotatePages /None >> setdistillerparams" & vbLf & _
			"<< /EndPage { exch pop 2 ne dup { " & draw & "grestore } if } bind >> setpagedevice", False)
	End Sub

	' Puts the marks, between tag lines, before the PS file's first page (after its first line when
	' it has no page comments); blnClearTagged first removes marks an earlier call put there.
	Private Shared Sub AddToPS(ByVal strPSFile As String, ByVal strTag As String, ByVal strMarks As String, ByVal blnClearTagged As Boolean)
		Dim latin1 As System.Text.Encoding = System.Text.Encoding.GetEncoding(28591)
		Dim ps As String = File.ReadAllText(strPSFile, latin1)
		If blnClearTagged Then ps = System.Text.RegularExpressions.Regex.Replace(ps, "%GardeVel " & strTag & "\r?\n[\s\S]*?%GardeVel end " & strTag & "\r?\n", "")
		Dim at As Integer = ps.IndexOf(vbLf & "%%Page:")
		If at < 0 Then at = ps.IndexOf(vbLf)
		File.WriteAllText(strPSFile, ps.Insert(at + 1, "%GardeVel " & strTag & vbLf & strMarks & vbLf & "%GardeVel end " & strTag & vbLf), latin1)
	End Sub

	' A PostScript string: backslashes and parentheses escaped, line breaks as \n.
	Private Shared Function PSString(ByVal strText As String) As String
		Return "(" & strText.Replace("\", "\\").Replace("(", "\(").Replace(")", "\)").Replace(vbCrLf, "\n").Replace(vbCr, "\n").Replace(vbLf, "\n") & ")"
	End Function

	Private Shared Function PSNumber(ByVal dblValue As Double) As String
		Return dblValue.ToString(System.Globalization.CultureInfo.InvariantCulture)
	End Function

	' A PostScript array of the numbers given as strings.
	Private Shared Function PSNumbers(ByVal strNumbers() As String) As String
		Dim parts As New System.Collections.Generic.List(Of String)
		For Each s As String In strNumbers
			parts.Add(PSNumber(Val(s)))
		Next
		Return "[" & String.Join(" ", parts) & "]"
	End Function

	' The pdfmark view for the fit type, at the given left and top (blank: kept as it is).
	Private Shared Function PSView(ByVal lngFitPage As FitPageType, ByVal strLeft As String, ByVal strTop As String) As String
		Dim left As String = IIf(strLeft = "", "null", PSNumber(Val(strLeft)))
		Dim top As String = IIf(strTop = "", "null", PSNumber(Val(strTop)))
		Select Case lngFitPage
			Case FitPageType.pdoFitActualSize : Return "[/XYZ " & left & " " & top & " 1]"
			Case FitPageType.pdoFitPageHeight : Return "[/FitV " & left & "]"
			Case FitPageType.pdoFitPageWidth : Return "[/FitH " & top & "]"
			Case Else : Return "[/XYZ " & left & " " & top & " null]"
		End Select
	End Function
End Class
End Namespace
