' STAND-IN: Excel.Application, in place of Microsoft Excel driven through COM. Only what PDFCreate
' calls: Workbooks.Open, Worksheets(number or name), a sheet's PageSetup, Range(name or address),
' UsedRange, Range.PrintOut, Workbook.Close, InchesToPoints and Quit. A workbook is plain text:
' a line "[Name]" opens a worksheet, the lines under it are its rows (cells split by commas), and
' a line "@Name=A1:D12" under a sheet names a range of that sheet (a sheet-level name). A range
' prints through StandInPrinter as a table in columns, with the header and footer (the codes &P
' page, &N pages, &D date, &T time resolved per page), margins, orientation and fit to pages set
' (Zoom = False with FitToPagesTall/Wide: the font shrinks until the range fits; it never grows).
' Header and footer margins are taken but not used: the printer stand-in sets their places.

<Runtime.InteropServices.ProgId("Excel.Application")>
Public Class ExcelApplication
    Public Workbooks As New ExcelWorkbooks

    Public Function InchesToPoints(ByVal Inches As Single) As Single
        Return Inches * 72
    End Function

    Public Sub Quit()
    End Sub
End Class

Public Class ExcelWorkbooks
    ' Passwords are taken and not checked (plain text has none), as is IgnoreReadOnlyRecommended.
    Public Function Open(ByVal Filename As String, Optional ByVal Password As String = "", Optional ByVal WriteResPassword As String = "", Optional ByVal IgnoreReadOnlyRecommended As Boolean = False) As ExcelWorkbook
        Dim book As New ExcelWorkbook
        For Each line As String In IO.File.ReadAllLines(Filename)
            If line.StartsWith("[") AndAlso line.TrimEnd().EndsWith("]") Then
                book.Sheets.Add(New ExcelWorksheet With {.Name = line.Trim().Trim("["c, "]"c)})
            ElseIf line.StartsWith("@") Then
                Dim parts() As String = line.Substring(1).Split("="c)
                book.Sheets(book.Sheets.Count - 1).Names(parts(0).Trim().ToUpper()) = parts(1).Trim()
            ElseIf line.Trim() <> "" Then
                book.Sheets(book.Sheets.Count - 1).Rows.Add(line.Split(","c))
            End If
        Next
        Return book
    End Function
End Class

Public Class ExcelWorkbook
    Public Sheets As New List(Of ExcelWorksheet)

    Public Function Worksheets(ByVal Index As Object) As ExcelWorksheet
        Dim found As ExcelWorksheet = If(TypeOf Index Is String, Sheets.Find(Function(s) s.Name.ToUpper() = CStr(Index).ToUpper()), If(CInt(Index) >= 1 AndAlso CInt(Index) <= Sheets.Count, Sheets(CInt(Index) - 1), Nothing))
        If found Is Nothing Then Throw New ArgumentException("Subscript out of range: worksheet " & CStr(Index))
        Return found
    End Function

    Public Sub Close(Optional ByVal SaveChanges As Boolean = True)
    End Sub
End Class

Public Class ExcelWorksheet
    Public Name As String
    Public Rows As New List(Of String())
    Public Names As New Dictionary(Of String, String)
    Public PageSetup As New ExcelPageSetup

    ' A range by a name of this sheet or by an address ("A1:E131", "B3").
    Public Function Range(ByVal Cell1 As String) As ExcelRange
        Dim address As String = Cell1.Trim().ToUpper()
        If Names.ContainsKey(address) Then address = Names(address).ToUpper()
        Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(address.Replace("$", ""), "^([A-Z]+)([0-9]+)(?::([A-Z]+)([0-9]+))?$")
        If Not m.Success Then Throw New ArgumentException("Method 'Range' of object '_Worksheet' failed: " & Cell1)
        Dim last As Integer = If(m.Groups(3).Success, 3, 1)
        Return New ExcelRange With {.Sheet = Me, .FirstColumn = Column(m.Groups(1).Value), .FirstRow = CInt(m.Groups(2).Value), .LastColumn = Column(m.Groups(last).Value), .LastRow = CInt(m.Groups(last + 1).Value)}
    End Function

    Public ReadOnly Property UsedRange As ExcelRange
        Get
            Return New ExcelRange With {.Sheet = Me, .FirstColumn = 1, .FirstRow = 1, .LastColumn = Columns, .LastRow = Rows.Count}
        End Get
    End Property

    Private ReadOnly Property Columns As Integer
        Get
            Dim n As Integer = 0
            For Each row As String() In Rows
                n = Math.Max(n, row.Length)
            Next
            Return n
        End Get
    End Property

    Private Shared Function Column(ByVal strLetters As String) As Integer
        Dim n As Integer = 0
        For Each c As Char In strLetters
            n = n * 26 + AscW(c) - 64
        Next
        Return n
    End Function
End Class

Public Class ExcelRange
    Public Sheet As ExcelWorksheet
    Public FirstRow, LastRow, FirstColumn, LastColumn As Integer

    Public Sub PrintOut(Optional ByVal PrintToFile As Boolean = False, Optional ByVal PrToFileName As String = "")
        Dim setup As ExcelPageSetup = Sheet.PageSetup
        ' The cells of the range, each column as wide as its widest cell.
        Dim cells As New List(Of String())
        Dim widths(LastColumn - FirstColumn) As Integer
        For r As Integer = FirstRow To Math.Min(LastRow, Sheet.Rows.Count)
            Dim row(LastColumn - FirstColumn) As String
            For c As Integer = 0 To row.Length - 1
                row(c) = If(FirstColumn + c <= Sheet.Rows(r - 1).Length, Sheet.Rows(r - 1)(FirstColumn + c - 1).Trim(), "")
                widths(c) = Math.Max(widths(c), row(c).Length)
            Next
            cells.Add(row)
        Next
        Dim lines As New List(Of String)
        Dim widest As String = ""
        For Each row As String() In cells
            For c As Integer = 0 To row.Length - 1
                row(c) = row(c).PadRight(widths(c))
            Next
            lines.Add(String.Join("  ", row).TrimEnd())
            If lines(lines.Count - 1).Length > widest.Length Then widest = lines(lines.Count - 1)
        Next
        Dim printer As New StandInPrinter With {
            .Font = New Font("Courier New", If(TypeOf setup.Zoom Is Boolean, 10, 10 * CSng(setup.Zoom) / 100)),
            .Landscape = (setup.Orientation = 2),
            .Margins = New Margins(Hundredths(setup.LeftMargin), Hundredths(setup.RightMargin), Hundredths(setup.TopMargin), Hundredths(setup.BottomMargin))}
        If TypeOf setup.Zoom Is Boolean Then
            Do While (CInt(setup.FitToPagesWide) > 0 AndAlso OfficePages.TextWidth(widest, printer.Font) > OfficePages.Area(printer).Width) OrElse
                     (CInt(setup.FitToPagesTall) > 0 AndAlso Math.Ceiling(lines.Count / OfficePages.LinesPerPage(printer)) > CInt(setup.FitToPagesTall))
                printer.Font = New Font(printer.Font.FontFamily, printer.Font.Size * 0.95F)
            Loop
        End If
        Dim pages As List(Of String) = OfficePages.Cut(New List(Of String) From {String.Join(vbLf, lines)}, OfficePages.LinesPerPage(printer))
        Dim header As String = Pick(setup.LeftHeader, setup.CenterHeader, setup.RightHeader, printer.HeaderAlignment)
        Dim footer As String = Pick(setup.LeftFooter, setup.CenterFooter, setup.RightFooter, printer.FooterAlignment)
        For n As Integer = 1 To pages.Count
            printer.AddPage(pages(n - 1), Codes(header, n, pages.Count), Codes(footer, n, pages.Count))
        Next
        printer.Print(If(PrintToFile, PrToFileName, ""))
    End Sub

    ' The header (or footer) text set and its alignment: left, else right, else center.
    Private Shared Function Pick(ByVal strLeft As String, ByVal strCenter As String, ByVal strRight As String, ByRef align As StringAlignment) As String
        align = If(strLeft <> "", StringAlignment.Near, If(strRight <> "", StringAlignment.Far, StringAlignment.Center))
        Return If(strLeft <> "", strLeft, If(strRight <> "", strRight, strCenter))
    End Function

    Public Shared Function Codes(ByVal strText As String, ByVal intPage As Integer, ByVal intPages As Integer) As String
        Return strText.Replace("&P", CStr(intPage)).Replace("&N", CStr(intPages)).Replace("&D", Now.ToShortDateString()).Replace("&T", Now.ToShortTimeString())
    End Function
End Class

' In points; Excel's own margins: 0.75 inch at top and bottom, 0.7 inch at the sides.
Public Class ExcelPageSetup
    Public Orientation As Integer = 1
    Public LeftHeader As String = "", CenterHeader As String = "", RightHeader As String = ""
    Public LeftFooter As String = "", CenterFooter As String = "", RightFooter As String = ""
    Public TopMargin As Single = 54, BottomMargin As Single = 54, LeftMargin As Single = 50.4, RightMargin As Single = 50.4
    Public HeaderMargin As Single = 21.6, FooterMargin As Single = 21.6
    Public Zoom As Object = 100
    Public FitToPagesTall As Object = 1, FitToPagesWide As Object = 1
End Class
