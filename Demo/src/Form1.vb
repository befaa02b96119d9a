Option Strict Off
Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.OleDb
Imports GardeVel
Imports System.IO

''' <summary>
''' Each button runs one PDF Create .NET feature on fixed files under AppPath. Several buttons share
''' output names (file.pdf, sample.pdf, form.pdf, Report.pdf, HelloWorld.pdf, multiple.pdf,
''' debug.pdf), so each run overwrites what an earlier button wrote.
''' </summary>
Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Created in Form1_Load. Every handler uses this one instance, so all of them depend on Load
    ''' having run.
    ''' </summary>
    Private oPDF As PDFCreate
    Private AppName As String
    Private AppPath As String
    ''' <summary>
    ''' Holds the count returned by whichever create call ran last; each button overwrites it.
    ''' </summary>
    Private intPages As Integer
    ''' <summary>
    ''' Every create call that takes a printer name receives this value, so changing it here changes
    ''' all buttons.
    ''' </summary>
    Private strPrinter As String = "Generic PostScript Printer"

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strFile As String

        oPDF = New PDFCreate
        ' Set before the title is built, so the title shows this path.
        oPDF.TempFilePath = "c:\temp"

        AppName = "PDF Create .NET Demo"
        Me.Text = AppName & " - GhostScript Version: " & oPDF.GhostScriptVersion & ", Temporary File Path: " & oPDF.TempFilePath

        AppPath = "C:\Program Files\Sample Vendor\PDF Create .NET"

        ' This is only a warning; Load continues whether or not the DLL is present.
        strFile = Environment.SystemDirectory & "\gsdll32.dll"
        If Not File.Exists(strFile) Then
            MsgBox("You must copy file GSDLL32.DLL into " & Environment.SystemDirectory & vbCrLf _
            & "This file can be found in folder C:\Program Files\gs\gs8.54\bin", MsgBoxStyle.Critical)
        End If

        ' CDbl turns the version string into a number, so "7.5" gets the notice and "8.0" does
        ' not. A string CDbl cannot read throws here, and nothing in Load catches it.
        If CDbl(oPDF.GhostScriptVersion) < 8 Then
            MsgBox("You must install GhostScript 8 or greater and a PostScript Printer." & vbCrLf _
            & "See file C:\Program Files\Sample Vendor\PDF Create .NET\pdfcnet.pdf", MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim strPDFfile As String
        Dim strSourceFile As String

        ' debug.doc is also the source for Buttons 13, 15 and 20.
        strPDFfile = AppPath & "\debug.pdf"
        strSourceFile = AppPath & "\debug.doc"
        Try
            'call PDF create method, pass PDF file path, Word file path, printer name, then create PDF from Word file
            intPages = oPDF.CreatePDFfromWord(strPDFfile, strSourceFile, strPrinter, "", "", "")
            oPDF.GarbageCollect()
            ' Success is judged by the file existing, not by the returned page count. A file left
            ' at this path by an earlier run passes the check too.
            If File.Exists(strPDFfile) Then
                System.Diagnostics.Process.Start(strPDFfile)
            Else
                MsgBox("No PDF file created.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim strPDFfile As String
        Dim strImagefile As String
        Dim lngImagePages As Long
        Dim lngPDFPages As Long

        strPDFfile = AppPath & "\form.pdf"
        strImagefile = AppPath & "\form.tif"
        Try
            ' The image page count is taken before the conversion so it can be compared with the
            ' produced count afterwards. TotalProducedPages takes no file argument, so it is read
            ' right after the create call, before any other oPDF call. For example, a 3-page TIFF
            ' that gives 3 PDF pages shows "Pages Match".
            lngImagePages = oPDF.TotalImagePages(strImagefile)
            'call PDF create method, pass PDF file path, image file path, printer name, then create PDF from image file
            intPages = oPDF.CreatePDFfromImageFile(strPDFfile, strImagefile, strPrinter)
            If File.Exists(strPDFfile) Then
                lngPDFPages = oPDF.TotalProducedPages()

                ' Check and make sure all pages in the image file got inserted into the copied PDF file
                If lngImagePages = lngPDFPages Then
                    MsgBox("Total Image Pages: " & lngImagePages & vbCrLf & _
                    "Total Pages Produced: " & lngPDFPages, MsgBoxStyle.Information, "Pages Match")
                Else
                    MsgBox("Total Image Pages: " & lngImagePages & vbCrLf & _
                    "Total Pages Produced: " & lngPDFPages, MsgBoxStyle.Critical, "Mismatched Pages")
                End If

                System.Diagnostics.Process.Start(strPDFfile)
            Else
                MsgBox("No PDF file created.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim strPrinter As String

        strPrinter = oPDF.PrinterName

        oPDF.SetDefPrinter("generic postscript printer")
        MsgBox("wait")

        oPDF.SetDefPrinter(strPrinter)

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim strPDFfile As String
        Dim strSourceFile As String
        Dim strRngName As String

        strPDFfile = AppPath & "\sample.pdf"
        strSourceFile = AppPath & "\sample.xls"
        ' Sheet 1 and this named range choose what is printed. In the header and footer strings
        ' passed below, &P, &D and &T are Excel page setup codes for page number, date and time.
        strRngName = "Calc_Range"

        Try
            'call PDF create method, pass PDF file path, Excel file path, sheet number, named range name, 
            'printer name, then create PDF from Excel file
            intPages = oPDF.CreatePDFfromExcel(strPDFfile, strSourceFile, 1, _
            strRngName, strPrinter, "", "", False, False, "Page &P", PDFCreate.AlignType.pdoAlignCenter, "&D &T", _
            PDFCreate.AlignType.pdoAlignLeft, 1, 0.5, 0, 1, 0, 0, 1)
            oPDF.GarbageCollect()
            If File.Exists(strPDFfile) Then
                System.Diagnostics.Process.Start(strPDFfile)
            Else
                MsgBox("No PDF file created.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim strPDFfile As String
        Dim strSourceFile As String

        strPDFfile = AppPath & "\file.pdf"
        strSourceFile = AppPath & "\file.ppt"
        Try
            'call PDF create method, pass PDF file path, PowerPoint file path, 
            'printer name, then create PDF from PowerPoint file
            intPages = oPDF.CreatePDFfromPowerPoint(strPDFfile, strSourceFile, strPrinter, 0, 0, False, False)
            oPDF.GarbageCollect()
            If File.Exists(strPDFfile) Then
                System.Diagnostics.Process.Start(strPDFfile)
            Else
                MsgBox("No PDF file created.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim strPDFfile As String
        Dim strSourceFile As String
        Dim strReportName As String

        strPDFfile = AppPath & "\Report.pdf" 'this file gets created
        strSourceFile = AppPath & "\Author.mdb" 'this file is already created
        strReportName = "authors" 'this report must already exist in this file
        Try
            'call PDF create method, pass PDF file path, Access database file path, report name, 
            'printer name, then create PDF from Access report
            intPages = oPDF.CreatePDFfromAccessReport(strPDFfile, strSourceFile, strReportName, strPrinter)
            oPDF.GarbageCollect()
            If File.Exists(strPDFfile) Then
                System.Diagnostics.Process.Start(strPDFfile)
            Else
                MsgBox("No PDF file created.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim strPDFfile As String
        Dim strSourceFile As String

        strPDFfile = AppPath & "\file.pdf" 'this file gets created
        strSourceFile = AppPath & "\file.txt" 'this file is already created
        Try
            'call PDF create method
            intPages = oPDF.CreatePDFfromTextFile(strPDFfile, strSourceFile, strPrinter, False, "arial", False, 10, RGB(0, 0, 255), False, False, True, False, PDFCreate.AlignType.pdoAlignCenter, 0, 0, 0, 0, False)
            oPDF.GarbageCollect()
            If File.Exists(strPDFfile) Then
                System.Diagnostics.Process.Start(strPDFfile)
            Else
                MsgBox("No PDF file created.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Dim strPDFfile As String
        Dim strSourceFile As String

        strPDFfile = AppPath & "\file.pdf" 'this file gets created
        strSourceFile = AppPath & "\file.txt" 'this file is already created
        Try
            'call PDF create method
            intPages = oPDF.CreatePDFfromTextFile2(strPDFfile, strSourceFile, strPrinter, "")
            If File.Exists(strPDFfile) Then
                System.Diagnostics.Process.Start(strPDFfile)
            Else
                MsgBox("No PDF file created.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Dim strPDFfile As String
        Dim strSourceFile As String
        ' An upper bound of 1 gives two report names, and both reports must exist in Author.mdb.
        Dim strReports(1) As String

        strPDFfile = AppPath & "\Report.pdf" 'this file gets created
        strSourceFile = AppPath & "\Author.mdb" 'this file is already created
        strReports(0) = "Authors"
        strReports(1) = "Sales"
        Try
            'call PDF create method, pass PDF file path, Access database file path, report name array, 
            'printer name, then create PDF from multiple Access reports
            intPages = oPDF.CreatePDFfromMultiAccessReport(strPDFfile, strSourceFile, strReports, strPrinter)
            oPDF.GarbageCollect()
            If File.Exists(strPDFfile) Then
                System.Diagnostics.Process.Start(strPDFfile)
            Else
                MsgBox("No PDF file created.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        ' The four arrays run in parallel: entry i of each describes one block of the workbook, so
        ' they must keep the same length. An upper bound of 2 gives three entries.
        Dim intSheet(2) As Short
        Dim strRangeName(2) As String
        Dim blnEntireSheet(2) As Boolean
        Dim intMultiPages(2) As Integer
        Dim strPDFfile As String
        Dim strSourceFile As String

        strPDFfile = AppPath & "\sample.pdf" 'this file gets created
        strSourceFile = AppPath & "\sample.xls" 'this file is already created
        intSheet(0) = 1
        intSheet(1) = 2
        intSheet(2) = 3
        strRangeName(0) = "October"
        strRangeName(1) = "A1:E131"
        strRangeName(2) = "Calc_Range"
        blnEntireSheet(0) = False
        blnEntireSheet(1) = True
        blnEntireSheet(2) = False
        intMultiPages(0) = 1 'how many pages to use
        intMultiPages(1) = 4
        intMultiPages(2) = 8
        Try
            'call PDF create method, pass PDF file path, Excel file path, sheet number array, named range array, 
            'printer name, then create PDF from multiple Excel objects
            intPages = oPDF.CreatePDFfromMultiExcel(strPDFfile, strSourceFile, intSheet, strRangeName, strPrinter, "", "", False, blnEntireSheet, "Page &P", PDFCreate.AlignType.pdoAlignCenter, "&D &T", PDFCreate.AlignType.pdoAlignLeft, 1, 0.5, 0, 1, 0, 0, intMultiPages)
            oPDF.GarbageCollect()
            If File.Exists(strPDFfile) Then
                System.Diagnostics.Process.Start(strPDFfile)
            Else
                MsgBox("No PDF file created.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim strURL As String

        strURL = "https://www.regnow.com/softsell/nph-softsell.cgi?item=4459-56"
        System.Diagnostics.Process.Start(strURL)
    End Sub

    ''' <summary>
    ''' This is the handler bound to Button3 through Handles.
    ''' </summary>
    Private Sub Button3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim strPDFfile As String
        Dim strSourceFile As String

        strPDFfile = AppPath & "\bflowcht.pdf"
        strSourceFile = AppPath & "\bflowcht.vsd"
        Try
            'call PDF create method, pass PDF file path, Visio file path, printer name, then create PDF from Visio file
            intPages = oPDF.CreatePDFfromVisio(strPDFfile, strSourceFile, strPrinter, "")
            If File.Exists(strPDFfile) Then
                System.Diagnostics.Process.Start(strPDFfile)
            Else
                MsgBox("No PDF file created.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim strPDFfile As String
        Dim strSourceFile As String

        strPDFfile = AppPath & "\sample.pdf" 'this file gets created
        strSourceFile = AppPath & "\chart.rpt" 'this file is already created
        Try
            'call PDF create method, pass PDF file path, Crystal Report file path, then create PDF from Crystal Report file
            oPDF.CreatePDFfromCrystalReport(strPDFfile, strSourceFile)
            oPDF.GarbageCollect()
            If File.Exists(strPDFfile) Then
                System.Diagnostics.Process.Start(strPDFfile)
            Else
                MsgBox("No PDF file created.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        Dim strPDFfile As String
        Dim strSourceFile As String

        strPDFfile = AppPath & "\file.pdf"
        strSourceFile = AppPath & "\file.pub"
        Try
            'call PDF create method, pass PDF file path, Publisher file path, printer name, then create PDF from Publisher file
            intPages = oPDF.CreatePDFfromPub(strPDFfile, strSourceFile, strPrinter)
            oPDF.GarbageCollect()
            If File.Exists(strPDFfile) Then
                System.Diagnostics.Process.Start(strPDFfile)
            Else
                MsgBox("No PDF file created.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        Dim strPDFfile As String
        Dim strPSfile(1) As String
        Dim strSheet As String
        Dim strXLfile As String
        Dim strWPfile As String
        Dim strPageList As String

        strPDFfile = AppPath & "\multiple.pdf" 'this file gets created
        ' Both PS files are written by the two create calls below. Those calls must run before
        ' CreatePDFfromMultiPS reads this array. Button18 also writes sample.ps.
        strPSfile(0) = AppPath & "\sample.ps" 'this file gets created
        strPSfile(1) = AppPath & "\debug.ps" 'this file gets created
        strXLfile = AppPath & "\sample.xls" 'this file is already created
        strSheet = "Calc_Range"
        strWPfile = AppPath & "\debug.doc" 'this file is already created
        ' Commas separate pages and a dash gives a range, so this asks for pages 1, 3, 6, 7, 8 and
        ' 10.
        strPageList = "1, 3, 6-8, 10" 'list of specific pages to print

        Try
            'call PDF create method, 
            'create PS file from Excel worksheet
            oPDF.CreatePSfromExcel(strPSfile(0), strXLfile, 1, strSheet, strPrinter, "", "", False, False, "Page &P", PDFCreate.AlignType.pdoAlignCenter, "&D &T", _
            PDFCreate.AlignType.pdoAlignLeft, 1, 0.5, 0, 1, 0, 0, 1)
            'create PS file from Word document passing page ranges
            oPDF.CreatePSfromWord(strPSfile(1), strWPfile, strPrinter, "", "", strPageList)
            'create a PDF file from multiple PS files
            intPages = oPDF.CreatePDFfromMultiPS(strPDFfile, strPSfile)
            oPDF.GarbageCollect()
            If File.Exists(strPDFfile) Then
                System.Diagnostics.Process.Start(strPDFfile)
            Else
                MsgBox("No PDF file created.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        Dim intList(2) As Integer
        Dim strPDFfile As String
        Dim strSourceFile As String

        strPDFfile = AppPath & "\HelloWorld.pdf" 'this file gets created
        strSourceFile = AppPath & "\HelloWorld.dwg" 'this file is already created
        intList(0) = 0 'list of layouts to print. Start at zero to print Page Setup
        intList(1) = 1
        intList(2) = 2
        Try
            'call PDF create method, pass PDF file path, AutoCAD file path, layout list, printer name, 
            'then create PDF from multiple AutoCAD layouts
            intPages = oPDF.CreatePDFfromMultiAutoCAD(strPDFfile, strSourceFile, intList, strPrinter)
            oPDF.GarbageCollect()
            If File.Exists(strPDFfile) Then
                System.Diagnostics.Process.Start(strPDFfile)
            Else
                MsgBox("No PDF file created.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        Dim intWordPages As Integer
        Dim intExcelPages As Integer
        Dim strMultiPDFfile(1) As String
        Dim strPDFfile As String

        strPDFfile = AppPath & "\multiple.pdf" 'this file gets created
        strMultiPDFfile(0) = AppPath & "\file1.pdf" 'this file also gets created
        strMultiPDFfile(1) = AppPath & "\file2.pdf" 'this file also gets created
        Try
            'call PDF create method, pass PDF file path, Word file path, printer name, then create PDF from Word file
            intWordPages = oPDF.CreatePDFfromWord(strMultiPDFfile(0), AppPath & "\debug.doc", strPrinter, "", "", "")
            'call PDF create method, pass PDF file path, Excel file path, sheet number, named range name, printer name
            'then create PDF from Excel file
            intExcelPages = oPDF.CreatePDFfromExcel(strMultiPDFfile(1), AppPath & "\sample.xls", 1, "October", strPrinter, "", "", False, False, "Page &P", PDFCreate.AlignType.pdoAlignCenter, "&D &T", _
            PDFCreate.AlignType.pdoAlignLeft, 1, 0.5, 0, 1, 0, 0, 1)
            ' Merges the two files written just above, so both create calls must succeed first. An
            ' exception from either one skips the merge.
            oPDF.CreatePDFfromMultiPDF(strPDFfile, strMultiPDFfile)
            oPDF.GarbageCollect()
            If File.Exists(strPDFfile) Then
                System.Diagnostics.Process.Start(strPDFfile)
            Else
                MsgBox("No PDF file created.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        Dim strPDFfile As String
        Dim strSourceFile As String

        strPDFfile = AppPath & "\HelloWorld.pdf" 'this file gets created
        strSourceFile = AppPath & "\HelloWorld.dwg" 'this file is already created
        Try
            'call PDF create method, pass PDF file path, AutoCAD file path, layout name, printer name, 
            'then create PDF from AutoCAD layout
            intPages = oPDF.CreatePDFfromAutoCAD(strPDFfile, strSourceFile, "layout1", strPrinter)
            oPDF.GarbageCollect()
            If File.Exists(strPDFfile) Then
                System.Diagnostics.Process.Start(strPDFfile)
            Else
                MsgBox("No PDF file created.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        Dim strPDFfile As String
        Dim strPNGfile As String
        Dim i As Integer
        Dim intTotalPages As Integer

        strPDFfile = AppPath & "\pdfcnet.pdf"
        ' Each pass renders one page to its own file, since the start and end page are both i. A
        ' 3-page file gives page1.png, page2.png and page3.png, overwriting any earlier ones. With
        ' 0 pages the loop does not run and the message reports 0 files.
        intTotalPages = oPDF.GetTotalPages(strPDFfile)
        For i = 1 To intTotalPages
            'create PNG image files
            strPNGfile = AppPath & "\page" & i & ".png"
            oPDF.CreatePNGfromPDF(strPDFfile, strPNGfile, i, i, 100)
        Next

        MsgBox(intTotalPages.ToString & " PNG image files created", MsgBoxStyle.Information)
    End Sub
    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        Dim strPDFfile As String
        Dim strSourceFile As String

        strSourceFile = AppPath & "\sample.ps"
        strPDFfile = AppPath & "\sample.pdf"
        Dim strSheet As String
        Dim strXLfile As String
        ' The PS file is written from the worksheet first and then converted, so the two calls
        ' must stay in this order.
        strXLfile = AppPath & "\sample.xls" 'this file is already created
        strSheet = "Calc_Range"
        Try
            'create a PS file from Excel worksheet
            oPDF.CreatePSfromExcel(strSourceFile, strXLfile, 1, strSheet, strPrinter, "", "", False, False, "Page &P", PDFCreate.AlignType.pdoAlignCenter, "&D &T", _
            PDFCreate.AlignType.pdoAlignLeft, 1, 0.5, 0, 1, 0, 0, 1)
            'create PDF file from PS file
            intPages = oPDF.CreatePDFfromPS(strPDFfile, strSourceFile)
            oPDF.GarbageCollect()
            If File.Exists(strPDFfile) Then
                System.Diagnostics.Process.Start(strPDFfile)
            Else
                MsgBox("No PDF file created.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Button19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button19.Click
        Dim strPDFfile As String
        Dim strURL As String

        strPDFfile = AppPath & "\form.pdf"
        strURL = "http://www.google.com"
        Try
            'call PDF create method, pass PDF file path, web page URL, printer name, then create PDF from web page URL
            intPages = oPDF.CreatePDFfromWebPage(strPDFfile, strURL, strPrinter, True)
            oPDF.GarbageCollect()
            If File.Exists(strPDFfile) Then
                System.Diagnostics.Process.Start(strPDFfile)
            Else
                MsgBox("No PDF file created.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Button20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button20.Click
        Dim strPDFfile As String
        Dim strSourceFile As String
        Dim strPSfile As String
        Dim strBookmarks(,) As String

        strPSfile = AppPath & "\debug.ps" 'this file gets created
        strSourceFile = AppPath & "\debug.doc" 'this file is already created
        strPDFfile = AppPath & "\debug.pdf" 'this file gets created
        Try
            'call PDF create method
            oPDF.CreatePSfromWord(strPSfile, strSourceFile, strPrinter, "", "", "")
            oPDF.GarbageCollect()
            If File.Exists(strPSfile) Then
                'Create a 2 Dimensional Array to handle the bookmarks
                'When adding a child, make sure to add 1 to the array
                ReDim strBookmarks(5, 6)
                ' The array is 6 rows by 7 columns, one row per bookmark, and every cell is a
                ' String, page numbers and coordinates included. Adding a bookmark means raising
                ' the first bound of the ReDim above.
                strBookmarks(0, 0) = "Bookmark1" 'the bookmark text (title)
                strBookmarks(0, 1) = "1" 'the page to jump to when clicking on the bookmark
                strBookmarks(0, 2) = "200" 'the cordinate on the page where you want the bookmark page to show (default is 792)
                strBookmarks(0, 3) = "800" 'the cordinate on the page where you want the bookmark page to show (not default)
                'leave strBookmarks(0, 4) blank because bookmark 1 has no root bookmark
                strBookmarks(0, 5) = "3"
                ' Colors are written as "[r g b]" with each part from 0 to 1, so "[1 0 0]" is full
                ' red and "[0 .5 .5]" is half green and half blue.
                strBookmarks(0, 6) = "[1 0 0]" 'bookmark color is red

                strBookmarks(1, 0) = "Bookmark2"
                strBookmarks(1, 1) = "2"
                strBookmarks(1, 2) = "200"
                strBookmarks(1, 3) = "800"
                strBookmarks(1, 4) = "1" 'root for child bookmark
                strBookmarks(1, 5) = "3"
                strBookmarks(1, 6) = "[1 0 0]"

                strBookmarks(2, 0) = "Bookmark2 Child"
                strBookmarks(2, 1) = "3"
                strBookmarks(2, 2) = "200"
                strBookmarks(2, 3) = "800"
                strBookmarks(2, 4) = "2" 'root for child bookmark
                strBookmarks(2, 5) = "1"
                strBookmarks(2, 6) = "[.32 .55 1]" 'bookmark color is blue-green

                strBookmarks(3, 0) = "Child1 of Bookmark2 Child"
                strBookmarks(3, 1) = "4"
                strBookmarks(3, 2) = "200"
                strBookmarks(3, 3) = "800"
                'leave strBookmarks(3, 4) blank because it is showing under another bookmark
                strBookmarks(3, 5) = "2"
                strBookmarks(3, 6) = "[0 .5 .5]"

                strBookmarks(4, 0) = "Child2 of Bookmark2 Child"
                strBookmarks(4, 1) = "5"
                strBookmarks(4, 2) = "200"
                strBookmarks(4, 3) = "800"
                'leave strBookmarks(4, 4) blank because it is showing under another bookmark
                strBookmarks(4, 5) = "2"
                strBookmarks(4, 6) = "[0 .5 .5]"

                strBookmarks(5, 0) = "Sample Vendor"
                strBookmarks(5, 1) = "http://www.samplevendor.example"
                'leave strBookmarks(5, 2) blank, no page number so the jump when clicking on bookmark will be to the next page
                'leave strBookmarks(5, 3) blank, no location so the jump when clicking on bookmark will be to the next page
                'leave strBookmarks(5, 4) blank because it is showing under another bookmark
                'leave strBookmarks(5, 5) blank, no bookmarks beneeth it
                strBookmarks(5, 6) = "[0 .5 .5]"

                'Call PDFCreate method and pass PDF file path, bookmark Array, Clear their already existing bookmarks
                'And use Fit Page fit page type
                oPDF.SetBookmarks(strPSfile, strBookmarks, True, 2, 0, 400, PDFCreate.FitPageType.pdoFitPageHeight)

                ' The four coordinates and three color parts go to SetNote as strings. In the note
                ' text, ChrW(92) is a backslash, so the text holds the two characters \n rather
                ' than a line break.
                Dim strNCoordinates(3) As String
                strNCoordinates(0) = "400"
                strNCoordinates(1) = "550"
                strNCoordinates(2) = "500"
                strNCoordinates(3) = "650"
                Dim strNColor(2) As String
                strNColor(0) = "1"
                strNColor(1) = "1"
                strNColor(2) = "0.5"

                'Note: The note is placed on Page 1 of our PDF file; pass a different page 
                '      number for paramater intToPage to place it on another page.
                'This places note in post it fashion. Send \n for paragraph enter.
                'Sets the note color to RGB(1,1,0.5).
                oPDF.SetNote(strPSfile, "This is a " & ChrW(92) & "ntest note.", strNCoordinates, 1, False, strNColor, "John Doe")

                'Always call this method before creating the PDF. It sets the PDF document information.
                oPDF.SetDocumentInfo(strPSfile, "My PDF File", "Sample Vendor", _
                "Subject goes here", "keyword1 keyword2 keyword3")

                'Set Rotated Watermark.
                oPDF.SetRotatedWatermark(strPSfile, "This is a" & vbCrLf & "multiple line" & vbCrLf & "watermark", "Helvetica", 7, True, True, 0.85, 0.5)

                ' The PDF is made from the marked-up PS file, not from the Word file. Here a
                ' missing PDF shows no message.
                intPages = oPDF.CreatePDFfromPS(strPDFfile, strPSfile)
                If File.Exists(strPDFfile) Then System.Diagnostics.Process.Start(strPDFfile)
            Else
                MsgBox("No PDF file created.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Dim strURL As String

        strURL = "http://www.samplevendor.example"
        System.Diagnostics.Process.Start(strURL)
    End Sub

    Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button21.Click
        Dim strManyInDir As String
        Dim strPDFDir As String
        Dim strSearchPattern As String

        strManyInDir = AppPath & "\manyindir.pdf"
        strPDFDir = AppPath
        strSearchPattern = "*.pdf"
        Try
            ' The output file sits in the folder being merged and matches the "*.pdf" pattern, so
            ' a copy left by an earlier run is deleted first rather than being found among the
            ' inputs. PDFs that other buttons write here, such as sample.pdf or report0.pdf, match
            ' the pattern as well.
            If File.Exists(strManyInDir) Then
                File.Delete(strManyInDir)
            End If
            'Create a PDF file from many PDFs in a directory.
            oPDF.CreatePDFfromMultiPDFinDir(strManyInDir, strPDFDir, strSearchPattern, PDFCreate.SortType.pdoSortByName)
            If File.Exists(strManyInDir) Then
                System.Diagnostics.Process.Start(strManyInDir)
            Else
                MsgBox("No PDF file created.")
            End If
        Catch exp As Exception
            MsgBox(exp.Message)
        End Try
    End Sub

    Private Sub LinkLabel3_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        Dim strPDFfile As String

        ' This is the same file Button17 renders to PNG.
        strPDFfile = AppPath & "\pdfcnet.pdf"
        System.Diagnostics.Process.Start(strPDFfile)

    End Sub

    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button22.Click
        Dim strPDFfile As String

        ' This button creates nothing. It only opens file.pdf if Buttons 5, 7, 8 or 12 have
        ' already written it.
        MsgBox("Before running this method you must add a Snapshot Viewer Control to this form. Click on COM tab.")
        strPDFfile = AppPath & "\file.pdf"
        Try
            If File.Exists(strPDFfile) Then
                System.Diagnostics.Process.Start(strPDFfile)
            Else
                MsgBox("No PDF file created.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click
        Dim oDoc As Document
        Dim strPDFfile As String
        Dim oData(,) As Object

       
        oDoc = New Document(False, 1, 1, 1, 1)

        strPDFfile = AppPath & "\report.pdf"
        ' The first index is the row and the second the column, with row 0 holding the headers.
        ' For example, oData(2, 1) = 33 is Kevin Jackson's age.
        ReDim oData(3, 3)

        With oDoc
            .AddPageNumber(False, Document.PageNoAlignmentType.pdoCenter, True)

            .HeaderDistance = 1
            .FooterDistance = 1

            .Println("Print Example", Document.TextJustifyType.pdoCenter, Document.TextStyleType.pdoBoldItalic, RGB(255, 0, 0), 20, "MS Sans Serif")
            .NewLine(3)
            .Print("This ", Document.TextStyleType.pdoBold, RGB(150, 30, 100), 12, "Courier New")
            .Print("is ", Document.TextStyleType.pdoItalic, RGB(150, 50, 20), 20, "Verdana")
            .Print("some ")
            .Print("text ", Document.TextStyleType.pdoUnderline, RGB(50, 150, 20), 30, "Helvetica")
            .Print("using ")
            .Print("method ", Document.TextStyleType.pdoStrikethrough, RGB(0, 200, 100), 20, "Tahoma")
            .Print("Print.")
            .NewLine()
            .Print("Notice that this method allows different text styles, colors, fonts, and font sizes on the same line")
            .NewLine()
            .AddPageBreak()

            .Println("Println Example", Document.TextJustifyType.pdoCenter, Document.TextStyleType.pdoBoldItalic, RGB(255, 0, 0), 20, "MS Sans Serif")
            .NewLine(3)
            .Println("This is some text using method Println.", Document.TextJustifyType.pdoCenter, Document.TextStyleType.pdoBold, RGB(0, 0, 255), 20, "Arial")
            .Println("Use this method when you want to justify text and use the same text formatting for a line")
            .AddPageBreak()

            .Println("TwoDArrayToTable Example", Document.TextJustifyType.pdoCenter, Document.TextStyleType.pdoBoldItalic, RGB(255, 0, 0), 20, "MS Sans Serif")
            .NewLine(3)
            oData(0, 0) = "Employee"
            oData(1, 0) = "John Stevens"
            oData(2, 0) = "Kevin Jackson"
            oData(3, 0) = "Susan Smith"
            oData(0, 1) = "Age"
            oData(1, 1) = 28
            oData(2, 1) = 33
            oData(3, 1) = 52
            oData(0, 2) = "Sex"
            oData(1, 2) = "M"
            oData(2, 2) = "M"
            oData(3, 2) = "F"
            oData(0, 3) = "Profession"
            oData(1, 3) = "Forensic Scientist"
            oData(2, 3) = "Software Engineer"
            oData(3, 3) = "Clinical Research Nurse"
            Call .TwoDArrayToTable(oData, Document.TableType.pdoTableFormatGrid1, False, "Arial", 12, 0, Document.ParagraphAlignType.pdoAlignParagraphLeft, 0, True, True, True, True, True, False, False, False, True)
            .AddPageBreak()

            .Println("AddChart Example", Document.TextJustifyType.pdoCenter, Document.TextStyleType.pdoBoldItalic, RGB(255, 0, 0), 20, "MS Sans Serif")
            .NewLine(3)
            ' Four rows by three columns: column 0 names the products, row 0 names the years, and
            ' oData1(0, 0) is the empty corner. For example, oData1(1, 2) = 34902 is Widgets in
            ' 2000. The years are strings and the sales figures are numbers.
            Dim oData1(3, 2) As Object
            oData1(0, 0) = ""
            oData1(1, 0) = "Widgets"
            oData1(2, 0) = "Gadgets"
            oData1(3, 0) = "Gizmos"
            oData1(0, 1) = "1999"
            oData1(0, 2) = "2000"
            oData1(1, 1) = 75323
            oData1(1, 2) = 34902
            oData1(2, 1) = 57357
            oData1(2, 2) = 28643
            oData1(3, 1) = 30577
            oData1(3, 2) = 46981
            Call .AddChart(oData1, Document.ChartType.pdo3DColumn, "Annual Sales", "Dollars ($)", 100, 100, 350, 200, 8, 10, False)
            .AddPageBreak()

            .Println("Database Data Example", Document.TextJustifyType.pdoCenter, Document.TextStyleType.pdoBoldItalic, RGB(255, 0, 0), 20, "MS Sans Serif")
            .NewLine(3)
            Dim intSqlCnt As Integer = 1
            Dim intRow As Integer = 1
            ' The Jet 4.0 OLE DB provider exists only as a 32-bit component, so this connection
            ' opens only when the process runs as 32-bit. Button23_Click builds the same
            ' connection string.
            Dim strSql As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AppPath & "\Author.mdb" & _
                ";Persist Security Info=False"
            Dim conDB As New OleDb.OleDbConnection(strSql)
            ' A connection that fails to open is reported and left closed, so the check below
            ' skips the table and the document is still saved and closed.
            Try
                conDB.Open()
            Catch Exp As Exception
                MsgBox(Exp.Message)
            End Try

            ' The aliases become the DataTable column names. The brackets are needed because the
            ' names hold spaces.
            strSql = "Select AU_ID As [ID Number], [Year Born] As [Birth Date], Author As [Author Name] From Authors"

            Dim cmdDB As New OleDbDataAdapter(strSql, conDB)
            Dim custDB As New DataSet("authors")
            Dim dt As DataTable
            Dim objDT As Object
            Dim arrData As Object
            Dim i As Integer
            If conDB.State = ConnectionState.Open Then
                Try
                    cmdDB.Fill(custDB, "names")
                    ' Fill has already copied all rows into custDB, so the connection is closed at
                    ' once and the table is read offline. The later Close repeats this for the
                    ' path where Fill threw; Close on a closed connection does nothing.
                    conDB.Close()

                    dt = custDB.Tables("names")

                    ' arrData is filled through the call. The same variable is reused by
                    ' XMLFileToArray below, and its contents there are read only when that call
                    ' returns 1.
                    i = .DataTableToArray(dt, arrData, True)
                    Call .TwoDArrayToTable(arrData, Document.TableType.pdoTableFormatGrid1, False, "Arial", 12, 0, Document.ParagraphAlignType.pdoAlignParagraphLeft, 0, True, True, True, True, True, False, False, False, True)
                Catch Exp As Exception
                    MsgBox(Exp.Message)
                End Try
            Else
                MsgBox("Database connection is closed.")
            End If

            conDB.Close()
            conDB = Nothing
            .AddPageBreak()

            .Println("AddTextFile Example", Document.TextJustifyType.pdoCenter, Document.TextStyleType.pdoBoldItalic, RGB(255, 0, 0), 20, "MS Sans Serif")
            .NewLine(3)
            .AddTextFile(AppPath & "\file.txt", False, "Times New Roman", 12, 10, Document.ParagraphAlignType.pdoAlignParagraphLeft, Document.ColorType.pdoColorAutomatic, False, False, Document.AnimationType.pdoAnimationNone, False, False, False, False)
            .AddPageBreak()

            .Println("AddImage Example", Document.TextJustifyType.pdoCenter, Document.TextStyleType.pdoBoldItalic, RGB(255, 0, 0), 20, "MS Sans Serif")
            .NewLine(3)
            .AddImage(AppPath & "\logo.jpg")
            .AddPageBreak()

            .Println("Add Excel Data Example", Document.TextJustifyType.pdoCenter, Document.TextStyleType.pdoBoldItalic, RGB(255, 0, 0), 20, "MS Sans Serif")
            .NewLine(3)
            ' Only a return of 1 counts as success; any other value prints the fallback line
            ' instead of a table. The XML step below follows the same rule.
            If .ExcelToTwoDArray(AppPath & "\sample.xls", 1, 6, 1, 20, 5, objDT, False, "", "") = 1 Then
                Call .TwoDArrayToTable(objDT, Document.TableType.pdoTableFormatSimple1, False, "Arial", 12, 0, Document.ParagraphAlignType.pdoAlignParagraphLeft, 0, True, True, True, True, True, False, False, False, True)
            Else
                .Println("Unable to create table.")
            End If
            .AddPageBreak()

            .Println("Add XML File Example", Document.TextJustifyType.pdoCenter, Document.TextStyleType.pdoBoldItalic, RGB(255, 0, 0), 20, "MS Sans Serif")
            .NewLine(3)
            If .XMLFileToArray(AppPath & "\portfolio.xml", arrData, False) = 1 Then
                Call .TwoDArrayToTable(arrData, Document.TableType.pdoTableFormatList1, False, "Arial", 12, 0, Document.ParagraphAlignType.pdoAlignParagraphLeft, 0, True, True, True, True, False, False, False, False, True)
            Else
                .Println("Unable to create table.")
            End If

            ' The document is saved before it is closed, and opened for viewing only after both.
            .Save(strPDFfile)
            .Close()

            System.Diagnostics.Process.Start(strPDFfile)
        End With
    End Sub

    ''' <summary>
    ''' Writes one form letter PDF for each row the query returns. The query pairs every Customers
    ''' row with every Forms row whose ID is 1. One such Forms row gives one letter per customer,
    ''' two give two letters per customer, and none gives no rows and no files.
    ''' </summary>
    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
        Dim strSql As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AppPath & "\Author.mdb" & _
            ";Persist Security Info=False"
        Dim conDB As OleDbConnection
        Dim cmdDB As OleDbCommand

        Dim rsDB As OleDbDataReader
        Dim doc As Document
        Dim intCols As Integer
        ' Starts at 0 and rises once per saved letter, so the files are report0.pdf, report1.pdf
        ' and so on. After the loop it equals the number of files written.
        Dim intFile As Integer

        Try
            conDB = New OleDbConnection(strSql)
            conDB.Open()

            strSql = "Select A.*, B.* From Customers A, Forms B Where B.ID = 1"
            cmdDB = New OleDbCommand(strSql, conDB)
            rsDB = cmdDB.ExecuteReader()
            intCols = rsDB.FieldCount - 1

            Dim strFile As String

            While rsDB.Read
                strFile = AppPath & "\report" & intFile & ".pdf"
                doc = New Document(1.0, 1, 1, 1)
                Call doc.AddImage(AppPath & "\logo.jpg", 0, 0, 0, 0)
                Call doc.NewLine(10)

                Dim strBody As String
                ' A null Body comes back as DBNull, which cannot be converted to String. Such a
                ' row throws and ends the loop through the Catch.
                strBody = rsDB.Item("Body")
                Call doc.Println(strBody)
                ' Replacement works on text already printed, so Println must come first. Each
                ' placeholder must appear in Body spelled exactly as given here, and each column
                ' name must be one the query returns.
                Call doc.FindAndReplace("{Name}", rsDB.Item("CustName"), False, True)
                Call doc.FindAndReplace("{Company}", rsDB.Item("Company"), False, True)
                Call doc.FindAndReplace("{Address1}", rsDB.Item("Address1"), False, True)
                Call doc.FindAndReplace("{Address2}", rsDB.Item("Address2"), False, True)
                Call doc.FindAndReplace("{City}", rsDB.Item("City"), False, True)
                Call doc.FindAndReplace("{State}", rsDB.Item("State"), False, True)
                Call doc.FindAndReplace("{Zip}", rsDB.Item("Zip"), False, True)

                Call doc.Save(strFile)
                Call doc.Close()

                intFile = intFile + 1
            End While

        Catch Exp As Exception
            MsgBox(Exp.Message)
        Finally

            ' rsDB, conDB and doc each stay Nothing if the failure came before they were assigned,
            ' hence the Nothing checks. The reader is closed before its connection.
            If Not rsDB Is Nothing AndAlso Not rsDB.IsClosed Then
                Call rsDB.Close()
            End If
            If Not conDB Is Nothing AndAlso conDB.State = ConnectionState.Open Then
                Call conDB.Close()
            End If
            ' doc is still open here only when a row failed after its document was created and
            ' before it was closed.
            If Not doc Is Nothing AndAlso doc.IsOpen Then
                Call doc.Close()
            End If

            rsDB = Nothing
            conDB = Nothing
            doc = Nothing
        End Try

        'Open all the PDF files that were created
        For i As Integer = 0 To intFile - 1
            System.Diagnostics.Process.Start(AppPath & "\report" & i & ".pdf")
        Next
    End Sub
End Class
