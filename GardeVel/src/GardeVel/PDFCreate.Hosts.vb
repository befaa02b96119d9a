Option Strict Off
Option Explicit On

Namespace GardeVel
Partial Public NotInheritable Class PDFCreate
	' Access's normal view, the one that prints a report (acViewNormal).
	Private Const AccessViewNormal As Integer = 0
	' Crystal: open a report by a temporary copy, export to a disk file (crEDTDiskFile) as PDF.
	Private Const CrystalOpenByTempCopy As Integer = 1
	Private Const CrystalDiskFile As Integer = 1
	Private Const CrystalPDFFormat As Integer = 31
	' Internet Explorer: the print command (OLECMDID_PRINT) without its dialog
	' (OLECMDEXECOPT_DONTPROMPTUSER), and the state of a loaded page (READYSTATE_COMPLETE).
	Private Const IEPrintCommand As Integer = 6
	Private Const IEDontPromptUser As Integer = 2
	Private Const IEReadyStateComplete As Integer = 4

	Public Function CreatePDFfromAccessReport(ByVal strPDFFile As String, ByVal strDatabase As String, ByVal strReportName As String, ByVal strPrinter As String, ByVal strPassword As String, ByVal strFilter As String, ByVal strWhereCondition As String, ByVal strSaveWindowCaption As String) As Integer
		Return CreatePDFThroughPS(strPDFFile, strPrinter, strReportName, Sub(strPSFile) CreatePSfromAccessReport(strPSFile, strDatabase, strReportName, strPrinter, strPassword, strFilter, strWhereCondition, strSaveWindowCaption))
	End Function

	''' <summary>
	''' Access prints the report (its rows filtered by the saved query strFilter and the SQL
	''' condition strWhereCondition) to the default printer: the sender route.
	''' </summary>
	Public Sub CreatePSfromAccessReport(ByVal strPSFile As String, ByVal strDatabase As String, ByVal strReportName As String, ByVal strPrinter As String, ByVal strPassword As String, ByVal strFilter As String, ByVal strWhereCondition As String, ByVal strSaveWindowCaption As String)
		CreatePSWith(strPSFile, Sub() PrintThroughSender(strPSFile, strPrinter, strSaveWindowCaption,
			Sub()
				Dim access As Object = CreateObject("Access.Application")
				Try
					access.OpenCurrentDatabase(strDatabase, False, strPassword)
					access.DoCmd.OpenReport(strReportName, AccessViewNormal, strFilter, strWhereCondition)
					access.CloseCurrentDatabase()
				Finally
					access.Quit()
				End Try
			End Sub))
	End Sub

	Public Function CreatePDFfromMultiAccessReport(ByVal strPDFFile As String, ByVal strDatabase As String, ByVal arrReportNames As System.Array, ByVal strPrinter As String, ByVal strPassword As String, ByVal strSaveWindowCaption As String) As Integer
		Return CreatePDFThroughPSParts(strPDFFile, strPrinter, strDatabase, arrReportNames, Sub(objReport, strPSFile) CreatePSfromAccessReport(strPSFile, strDatabase, CStr(objReport), strPrinter, strPassword, "", "", strSaveWindowCaption))
	End Function

	Public Function CreatePDFfromAutoCAD(ByVal strPDFFile As String, ByVal strDWGFile As String, ByVal objLayout As Object, ByVal strPrinter As String, ByVal strPlotConfig As String) As Integer
		Return CreatePDFThroughPS(strPDFFile, strPrinter, strDWGFile, Sub(strPSFile) CreatePSfromAutoCAD(strPSFile, strDWGFile, objLayout, strPrinter, strPlotConfig))
	End Function

	''' <summary>
	''' AutoCAD plots the layout (a name or a number, 0 the model space; Nothing: the active one) to
	''' the PS file, through the plot configuration strPlotConfig when one is named.
	''' </summary>
	Public Sub CreatePSfromAutoCAD(ByVal strPSFile As String, ByVal strDWGFile As String, ByVal objLayout As Object, ByVal strPrinter As String, ByVal strPlotConfig As String)
		CreatePSWith(strPSFile,
			Sub()
				SetDefPrinter(strPrinter)
				Dim acad As Object = CreateObject("AutoCAD.Application")
				Try
					Dim doc As Object = acad.Documents.Open(strDWGFile, True)
					If objLayout IsNot Nothing Then doc.ActiveLayout = doc.Layouts.Item(objLayout)
					If strPlotConfig = "" Then doc.Plot.PlotToFile(strPSFile) Else doc.Plot.PlotToFile(strPSFile, strPlotConfig)
					doc.Close(False)
				Finally
					acad.Quit()
				End Try
			End Sub)
	End Sub

	Public Function CreatePDFfromMultiAutoCAD(ByVal strPDFFile As String, ByVal strDWGFile As String, ByVal arrLayouts As System.Array, ByVal strPrinter As String, ByVal strPlotConfig As String) As Integer
		Return CreatePDFThroughPSParts(strPDFFile, strPrinter, strDWGFile, arrLayouts, Sub(objLayout, strPSFile) CreatePSfromAutoCAD(strPSFile, strDWGFile, objLayout, strPrinter, strPlotConfig))
	End Function

	''' <summary>
	''' Crystal Reports exports the report, its records chosen by the selection formula, to the PDF
	''' file itself, after logging on to its data as strUserID when one is given.
	''' </summary>
	Public Sub CreatePDFfromCrystalReport(ByVal strPDFFile As String, ByVal strCrystalReport As String, ByVal strRecSelFormula As String, ByVal strUserID As String, ByVal strPassword As String)
		RaiseEvent StartCreatingPDF(strPDFFile, "", strCrystalReport)
		Dim report As Object = CreateObject("CrystalRuntime.Application").OpenReport(strCrystalReport, CrystalOpenByTempCopy)
		If strUserID <> "" Then report.Database.LogOnServer("", "", "", strUserID, strPassword)
		If strRecSelFormula <> "" Then report.RecordSelectionFormula = strRecSelFormula
		report.ExportOptions.DestinationType = CrystalDiskFile
		report.ExportOptions.FormatType = CrystalPDFFormat
		report.ExportOptions.DiskFileName = strPDFFile
		report.Export(False)
		RaiseEvent DoneCreatingPDF(blnCancel, strPDFFile, "", strCrystalReport)
	End Sub

	Public Function CreatePDFfromCrystalReport2(ByVal strPDFFile As String, ByVal strCrystalReport As String, ByVal strPrinter As String, ByVal strSaveWindowCaption As String, ByVal intStartPage As Integer, ByVal intEndPage As Integer) As Integer
		Return CreatePDFThroughPS(strPDFFile, strPrinter, strCrystalReport, Sub(strPSFile) CreatePSfromCrystalReport(strPSFile, strCrystalReport, strPrinter, strSaveWindowCaption, intStartPage, intEndPage))
	End Function

	''' <summary>
	''' Crystal Reports prints pages intStartPage to intEndPage (0: from the first, to the last) to
	''' the default printer: the sender route.
	''' </summary>
	Public Sub CreatePSfromCrystalReport(ByVal strPSFile As String, ByVal strCrystalReport As String, ByVal strPrinter As String, ByVal strSaveWindowCaption As String, ByVal intStartPage As Integer, ByVal intEndPage As Integer)
		CreatePSWith(strPSFile, Sub() PrintThroughSender(strPSFile, strPrinter, strSaveWindowCaption,
			Sub() CreateObject("CrystalRuntime.Application").OpenReport(strCrystalReport, CrystalOpenByTempCopy).PrintOut(False, 1, True, intStartPage, intEndPage)))
	End Sub

	''' <summary>
	''' Internet Explorer loads the address and prints it to the default printer (the sender
	''' route), with its own header and footer (title and page, address and date) when
	''' blnHeaderFooter is True and blank ones otherwise. It quits once the PS file is there.
	''' </summary>
	Public Function CreatePDFfromWebPage(ByVal strPDFFile As String, ByVal strURL As String, ByVal strPrinter As String, ByVal blnHeaderFooter As Boolean) As Integer
		Dim ie As Object = CreateObject("InternetExplorer.Application")
		Try
			ie.Navigate(strURL)
			Dim deadline As Date = Now.AddSeconds(DefaultTimeout)
			Do While ie.Busy OrElse ie.ReadyState <> IEReadyStateComplete
				If Now > deadline Then Throw New Exception("Timed out after " & DefaultTimeout & " seconds loading " & strURL & ".")
				Threading.Thread.Sleep(200)
			Loop
			Return CreatePDFThroughPS(strPDFFile, strPrinter, strURL, Sub(strPSFile) CreatePSWith(strPSFile, Sub() PrintThroughSender(strPSFile, strPrinter, "",
				Sub()
					If blnHeaderFooter Then ie.ExecWB(IEPrintCommand, IEDontPromptUser) Else ie.ExecWB(IEPrintCommand, IEDontPromptUser, New Object() {"", ""})
				End Sub)))
		Finally
			ie.Quit()
		End Try
	End Function

	Public Function CreatePDFfromSnapshotFile(ByVal objSnapshotViewer As Object, ByVal strPDFFile As String, ByVal strSnapshotFile As String, ByVal strPrinter As String, ByVal strSaveWindowCaption As String) As Integer
		Return CreatePDFThroughPS(strPDFFile, strPrinter, strSnapshotFile, Sub(strPSFile) CreatePSfromSnapshotFile(objSnapshotViewer, strPSFile, strSnapshotFile, strPrinter, strSaveWindowCaption))
	End Function

	''' <summary>
	''' The caller's Snapshot Viewer control prints the file to the default printer: the sender route.
	''' </summary>
	Public Sub CreatePSfromSnapshotFile(ByVal objSnapshotViewer As Object, ByVal strPSFile As String, ByVal strSnapshotFile As String, ByVal strPrinter As String, ByVal strSaveWindowCaption As String)
		CreatePSWith(strPSFile, Sub() PrintThroughSender(strPSFile, strPrinter, strSaveWindowCaption,
			Sub()
				objSnapshotViewer.SnapshotPath = strSnapshotFile
				objSnapshotViewer.PrintSnapshot(False)
			End Sub))
	End Sub

	Public Function CreatePDFfromMiscFile(ByVal strPDFFile As String, ByVal strMiscFile As String, ByVal strPrinter As String) As Integer
		Return CreatePDFThroughPS(strPDFFile, strPrinter, strMiscFile, Sub(strPSFile) CreatePSfromMiscFile(strPSFile, strMiscFile, strPrinter))
	End Function

	''' <summary>
	''' The program that the Windows shell links to the file's type prints it ("print" verb) to the
	''' default printer: the sender route. It needs shell32, so it can't run off Windows.
	''' </summary>
	Public Sub CreatePSfromMiscFile(ByVal strPSFile As String, ByVal strMiscFile As String, ByVal strPrinter As String)
		CreatePSWith(strPSFile, Sub() PrintThroughSender(strPSFile, strPrinter, "",
			Sub()
				If ShellExecute(0, "print", strMiscFile, "", "", 0) <= 32 Then Throw New Exception("Windows could not print " & strMiscFile & ".")
			End Sub))
	End Sub

	''' <summary>
	''' Has each part (a report name, a layout) printed by printPS to its own temporary PS file and
	''' converts them, in order, into one PDF, raising the events as CreatePDFThroughPS does.
	''' Returns the PDF's page count.
	''' </summary>
	Private Function CreatePDFThroughPSParts(ByVal strPDFFile As String, ByVal strPrinter As String, ByVal strDocumentName As String, ByVal arrParts As System.Array, ByVal printPS As Action(Of Object, String)) As Integer
		Dim files As New System.Collections.Generic.List(Of String)
		RaiseEvent StartCreatingPDF(strPDFFile, strPrinter, strDocumentName)
		Try
			For Each objPart As Object In arrParts
				files.Add(Path.Combine(TempFilePath, Guid.NewGuid().ToString("N") & ".ps"))
				printPS(objPart, files(files.Count - 1))
			Next
			CreatePDFThroughPSParts = ConvertToPDF(strPDFFile, files.ToArray())
		Finally
			For Each strFile As String In files
				If File.Exists(strFile) Then File.Delete(strFile)
			Next
		End Try
		RaiseEvent DoneCreatingPDF(blnCancel, strPDFFile, strPrinter, strDocumentName)
	End Function
End Class
End Namespace
