Option Strict Off
Option Explicit On

Namespace GardeVel
Partial Public NotInheritable Class PDFCreate
	' The caption of the "Print to File" window that the sender answers when the caller gives none.
	Private Const DefaultSaveWindowCaption As String = "Print to File"
	Private Const SenderFileName As String = "PDFOSEND.EXE"
	' Where the sender is looked for first: beside the program (a test points it elsewhere).
	Friend strSenderFolder As String = AppDomain.CurrentDomain.BaseDirectory

	''' <summary>
	''' The Ghostscript switches for the PDF settings: version, passwords and permissions. A user
	''' password alone also serves as the owner password, since pdfwrite encrypts only with one.
	''' </summary>
	Private Function PDFSettingSwitches() As String()
		Dim switches As New System.Collections.Generic.List(Of String)
		Select Case PDFVersion
			Case PDFVersionType.pdoAcrobat3 : switches.Add("-dCompatibilityLevel=1.2")
			Case PDFVersionType.pdoAcrobat4 : switches.Add("-dCompatibilityLevel=1.3")
			Case PDFVersionType.pdoAcrobat5 : switches.Add("-dCompatibilityLevel=1.4")
		End Select
		If PDFPassword <> "" OrElse PDFOwnerPassword <> "" Then
			switches.Add("-sOwnerPassword=" & IIf(PDFOwnerPassword <> "", PDFOwnerPassword, PDFPassword))
			If PDFPassword <> "" Then switches.Add("-sUserPassword=" & PDFPassword)
			' 40-bit keys for PDF 1.2 and 1.3, 128-bit ones from PDF 1.4 on.
			If PDFVersion = PDFVersionType.pdoAcrobat3 OrElse PDFVersion = PDFVersionType.pdoAcrobat4 Then
				switches.Add("-dEncryptionR=2")
				switches.Add("-dKeyLength=40")
			Else
				switches.Add("-dEncryptionR=3")
				switches.Add("-dKeyLength=128")
			End If
			' With 40-bit keys Ghostscript wants every bit above the four permission flags set.
			If PDFPermissions <> 0 Then switches.Add("-dPermissions=" & IIf(PDFVersion = PDFVersionType.pdoAcrobat3 OrElse PDFVersion = PDFVersionType.pdoAcrobat4, PDFPermissions Or &HFFFFFFC0, PDFPermissions))
		End If
		Return switches.ToArray()
	End Function

	''' <summary>
	''' Converts the PS or PDF files, in order, into one PDF with the PDF settings, and returns its
	''' page count. PDF inputs are opened with PDFPassword.
	''' </summary>
	Private Function ConvertToPDF(ByVal strPDFFile As String, ByVal strInputFiles() As String) As Integer
		Dim args As New System.Collections.Generic.List(Of String)(New String() {"-q", "-dNOPAUSE", "-dBATCH", "-dSAFER", "-sDEVICE=pdfwrite", "-sOutputFile=" & strPDFFile})
		args.AddRange(PDFSettingSwitches())
		args.Add("-sPDFPassword=" & PDFPassword)
		args.Add("-f")
		args.AddRange(strInputFiles)
		AppState.GhostscriptNative.RunGhostscript(args.ToArray())
		Return GetTotalPages(strPDFFile)
	End Function

	''' <summary>
	''' What every CreatePDFfrom… call does: StartCreatingPDF, the print of the source to a
	''' temporary PS file under TempFilePath (by printPS, a CreatePSfrom… call), the conversion and
	''' DoneCreatingPDF. Returns the PDF's page count.
	''' </summary>
	Private Function CreatePDFThroughPS(ByVal strPDFFile As String, ByVal strPrinter As String, ByVal strDocumentName As String, ByVal printPS As Action(Of String)) As Integer
		Dim strPSFile As String = Path.Combine(TempFilePath, Guid.NewGuid().ToString("N") & ".ps")
		RaiseEvent StartCreatingPDF(strPDFFile, strPrinter, strDocumentName)
		Try
			printPS(strPSFile)
			CreatePDFThroughPS = ConvertToPDF(strPDFFile, New String() {strPSFile})
		Finally
			If File.Exists(strPSFile) Then File.Delete(strPSFile)
		End Try
		RaiseEvent DoneCreatingPDF(blnCancel, strPDFFile, strPrinter, strDocumentName)
	End Function

	''' <summary>
	''' What every CreatePSfrom… call does: StartCreatingPS, the host's print to strPSFile (an
	''' earlier file there is removed first, so that it is not taken for the output) and
	''' DoneCreatingPS. A print that leaves no file throws.
	''' </summary>
	Private Sub CreatePSWith(ByVal strPSFile As String, ByVal print As Action)
		strOutputFile = strPSFile
		RaiseEvent StartCreatingPS(strPSFile)
		If File.Exists(strPSFile) Then File.Delete(strPSFile)
		print()
		If Not File.Exists(strPSFile) Then Throw New Exception("No PostScript file was created: " & strPSFile)
		RaiseEvent DoneCreatingPS(blnCancel, strPSFile)
	End Sub

	''' <summary>
	''' For hosts that print only to the default printer: the printer is chosen (its result does
	''' not stop the job), the sender is started with the save-window caption and the PS file, the
	''' host prints, and the file is awaited for up to DefaultTimeout seconds.
	''' </summary>
	Friend Sub PrintThroughSender(ByVal strPSFile As String, ByVal strPrinter As String, ByVal strSaveWindowCaption As String, ByVal print As Action)
		Dim strSender As String = Path.Combine(strSenderFolder, SenderFileName)
		' Mono has no system folder (SystemDirectory is ""), which would look in the current folder.
		If Not File.Exists(strSender) AndAlso Environment.SystemDirectory <> "" Then strSender = Path.Combine(Environment.SystemDirectory, SenderFileName)
		If Not File.Exists(strSender) Then Throw New Exception(MissingSenderMessage)
		If strSaveWindowCaption = "" Then strSaveWindowCaption = DefaultSaveWindowCaption
		SetDefPrinter(strPrinter)
		Dim sender As Process = Process.Start(New ProcessStartInfo(strSender, """" & strSaveWindowCaption & """ """ & strPSFile & """") With {.UseShellExecute = False})
		Try
			print()
			Dim deadline As Date = Now.AddSeconds(DefaultTimeout)
			Do Until FileIsComplete(strPSFile)
				If Now > deadline Then Throw New Exception("Timed out after " & DefaultTimeout & " seconds waiting for " & strPSFile & ".")
				Threading.Thread.Sleep(200)
			Loop
		Finally
			If Not sender.HasExited Then sender.Kill()
		End Try
	End Sub

	' True once the file exists and its writer has let it go.
	Private Shared Function FileIsComplete(ByVal strFile As String) As Boolean
		If Not File.Exists(strFile) Then Return False
		Try
			File.Open(strFile, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Close()
			Return True
		Catch ex As IOException
			Return False
		End Try
	End Function
End Class
End Namespace
