Option Strict Off
Option Explicit On

Namespace GardeVel
Partial Public Class Document
    ' The end of the document, where every member adds its content.
    Private Function EndRange() As Object
        ' Word's built-in "\EndOfDoc" bookmark gives an empty range at the very end, so each call
        ' returns a fresh insertion point after everything added so far. The range is also kept in
        ' mobjRange, which AddTextFile uses after calling this.
        mobjRange = CallByName(CallByName(mobjDoc, "Bookmarks", CallType.Get, "\EndOfDoc"), "Range", CallType.Get)
        Return mobjRange
    End Function

    ' A call with named arguments only.
    Private Shared Function CallNamed(ByVal objTarget As Object, ByVal strMember As String, ByVal arrNames() As String, ByVal ParamArray arrArgs() As Object) As Object
        ' Each name pairs with the argument at the same position. Every caller here passes as many
        ' names as arguments, so all of them are passed by name.
        Return Microsoft.VisualBasic.CompilerServices.NewLateBinding.LateGet(objTarget, Nothing, strMember, arrArgs, arrNames, Nothing, Nothing)
    End Function

    ' Sets the properties arrNames of objTarget to arrValues, in order.
    Private Shared Sub SetAll(ByVal objTarget As Object, ByVal arrNames() As String, ByVal ParamArray arrValues() As Object)
        ' Sets the properties in array order. arrValues needs at least as many items as arrNames:
        ' extra values are ignored, and too few throw IndexOutOfRangeException.
        For intI As Integer = 0 To arrNames.Length - 1
            CallByName(objTarget, arrNames(intI), CallType.Let, arrValues(intI))
        Next
    End Sub

    ' Inserts the text at the end of the document; the returned range holds the new text.
    Private Function AddText(ByVal strText As String) As Object
        ' InsertAfter on the empty end range widens that range over the inserted text, so later
        ' formatting touches only this text.
        Dim objRange As Object = EndRange()
        CallByName(objRange, "InsertAfter", CallType.Method, strText)
        Return objRange
    End Function

    ''' <summary>
    ''' The style code picks each attribute from its own list: style 5 gives bold and italic but no
    ''' underline. Underline takes Word's numeric underline kind (1 single, 0 none), not a Boolean.
    ''' </summary>
    Private Shared Sub SetFont(ByVal objRange As Object, ByVal intStyle As TextStyleType, ByVal lngColor As Integer, ByVal sngSize As Single, ByVal strFont As String)
        Dim intS As Integer = intStyle
        SetAll(CallByName(objRange, "Font", CallType.Get), New String() {"Bold", "Italic", "Underline", "StrikeThrough", "Color", "Size", "Name"}, _
               Array.IndexOf(New Integer() {1, 4, 5, 7, 9, 10}, intS) >= 0, Array.IndexOf(New Integer() {2, 5, 6, 7, 10}, intS) >= 0, _
               If(Array.IndexOf(New Integer() {3, 4, 6, 7}, intS) >= 0, 1, 0), intS >= TextStyleType.pdoStrikethrough, lngColor, sngSize, strFont)
    End Sub

    ''' <summary>
    ''' Font.Reset drops manual character formatting from the new text, so it shows in the paragraph
    ''' style's font.
    ''' </summary>
    Public Sub Print(ByVal strText As String)
        CallByName(CallByName(AddText(strText), "Font", CallType.Get), "Reset", CallType.Method)
    End Sub

    Public Sub Print(ByVal strText As String, ByVal intStyle As TextStyleType, ByVal lngColor As Integer, ByVal sngSize As Single, ByVal strFont As String)
        SetFont(AddText(strText), intStyle, lngColor, sngSize, strFont)
    End Sub

    ''' <summary>
    ''' vbCr is Word's paragraph mark, so the next Print starts a new paragraph.
    ''' </summary>
    Public Sub Println(ByVal strText As String)
        Print(strText & vbCr)
    End Sub

    Public Sub Println(ByVal strText As String, ByVal intJustify As TextJustifyType, ByVal intStyle As TextStyleType, ByVal lngColor As Integer, ByVal sngSize As Single, ByVal strFont As String)
        Dim objRange As Object = AddText(strText & vbCr)
        SetFont(objRange, intStyle, lngColor, sngSize, strFont)
        ' Alignment covers every paragraph the range touches, including one begun by earlier Print
        ' calls.
        CallByName(CallByName(objRange, "ParagraphFormat", CallType.Get), "Alignment", CallType.Let, intJustify)
    End Sub

    ' A table of the 0-based array arrData(row, column). blnHeadingRow repeats the first row on each
    ' page; the nine Booleans at the end are the switches of Word's Table.AutoFormat, in its order.
    Public Sub TwoDArrayToTable(ByVal arrData As Object, ByVal intFormat As TableType, ByVal blnHeadingRow As Boolean, ByVal strFont As String, ByVal sngSize As Single, ByVal intLeftIndent As Integer, ByVal intAlign As ParagraphAlignType, ByVal intCellSpacing As Integer, ByVal blnBorders As Boolean, ByVal blnShading As Boolean, ByVal blnFont As Boolean, ByVal blnColor As Boolean, ByVal blnHeadingRows As Boolean, ByVal blnLastRow As Boolean, ByVal blnFirstColumn As Boolean, ByVal blnLastColumn As Boolean, ByVal blnAutoFit As Boolean)
        ' arrData must be a 0-based two-dimensional array. For a (2, 3) array the table gets 3
        ' rows and 4 columns, and Word's 1-based Cell indexes are offset by 1 below.
        Dim objTable As Object = CallByName(CallByName(mobjDoc, "Tables", CallType.Get), "Add", CallType.Method, EndRange(), UBound(arrData, 1) + 1, UBound(arrData, 2) + 1)
        For intR As Integer = 0 To UBound(arrData, 1)
            For intC As Integer = 0 To UBound(arrData, 2)
                ' Convert.ToString turns Nothing and DBNull into an empty string, so empty data
                ' cells become blank.
                CallByName(CallByName(CallByName(objTable, "Cell", CallType.Method, intR + 1, intC + 1), "Range", CallType.Get), "Text", CallType.Let, Convert.ToString(arrData(intR, intC)))
            Next
        Next
        ' Runs before the font and alignment below, so those settings override whatever the format
        ' applied.
        CallByName(objTable, "AutoFormat", CallType.Method, intFormat, blnBorders, blnShading, blnFont, blnColor, blnHeadingRows, blnLastRow, blnFirstColumn, blnLastColumn, blnAutoFit)
        Dim objRange As Object = CallByName(objTable, "Range", CallType.Get)
        SetAll(CallByName(objRange, "Font", CallType.Get), New String() {"Name", "Size"}, strFont, sngSize)
        CallByName(CallByName(objRange, "ParagraphFormat", CallType.Get), "Alignment", CallType.Let, intAlign)
        ' Word measures the indent and spacing in points.
        CallByName(CallByName(objTable, "Rows", CallType.Get), "LeftIndent", CallType.Let, intLeftIndent)
        CallByName(objTable, "Spacing", CallType.Let, intCellSpacing)
        ' Only the first row is flagged; Word repeats it at the top of each page the table spans.
        CallByName(CallByName(objTable, "Rows", CallType.Get, 1), "HeadingFormat", CallType.Let, blnHeadingRow)
    End Sub

    ' A chart of arrData laid out as on a sheet: row 0 names the series, column 0 the categories.
    Public Sub AddChart(ByVal arrData As Object, ByVal intChartType As ChartType, ByVal strTitle As String, ByVal strValueTitle As String, ByVal sngLeft As Single, ByVal sngTop As Single, ByVal sngWidth As Single, ByVal sngHeight As Single, ByVal sngAxisFontSize As Single, ByVal sngTitleFontSize As Single, ByVal blnDataTable As Boolean)
        ' AddChart returns a Shape anchored at the end of the document; the chart itself is its
        ' Chart property.
        Dim objChart As Object = CallByName(CallNamed(CallByName(mobjDoc, "Shapes", CallType.Get), "AddChart", New String() {"Type", "Left", "Top", "Width", "Height", "Anchor"}, _
                                                      intChartType, sngLeft, sngTop, sngWidth, sngHeight, EndRange()), "Chart", CallType.Get)
        Dim objChartData As Object = CallByName(objChart, "ChartData", CallType.Get)
        ' The chart's Workbook is reachable only after its data is activated.
        CallByName(objChartData, "Activate", CallType.Method)
        Dim objBook As Object = CallByName(objChartData, "Workbook", CallType.Get)
        Dim objSheet As Object = CallByName(objBook, "Worksheets", CallType.Get, 1)
        For intR As Integer = 0 To UBound(arrData, 1)
            For intC As Integer = 0 To UBound(arrData, 2)
                ' arrData(0, 0) goes to cell A1, since Excel cells are 1-based.
                CallByName(CallByName(objSheet, "Cells", CallType.Get, intR + 1, intC + 1), "Value", CallType.Let, arrData(intR, intC))
            Next
        Next
        ' Spans the whole array: a 3-by-4 array gives A1:D3.
        Dim objData As Object = CallByName(objSheet, "Range", CallType.Get, CallByName(objSheet, "Cells", CallType.Get, 1, 1), _
                                           CallByName(objSheet, "Cells", CallType.Get, UBound(arrData, 1) + 1, UBound(arrData, 2) + 1))
        ' The sheet name is quoted so names with spaces still parse. PlotBy 2 makes each column a
        ' series named by its row-0 entry, with column 0 as categories.
        CallByName(objChart, "SetSourceData", CallType.Method, "='" & CallByName(objSheet, "Name", CallType.Get) & "'!" & CallByName(objData, "Address", CallType.Get), 2)
        CallByName(objChart, "HasTitle", CallType.Let, True)
        Dim objTitle As Object = CallByName(objChart, "ChartTitle", CallType.Get)
        CallByName(objTitle, "Text", CallType.Let, strTitle)
        CallByName(CallByName(objTitle, "Font", CallType.Get), "Size", CallType.Let, sngTitleFontSize)
        ' Axis 2 is the value axis; the loop below also sizes axis 1, the category axis.
        Dim objAxis As Object = CallByName(objChart, "Axes", CallType.Method, 2)
        CallByName(objAxis, "HasTitle", CallType.Let, True)
        CallByName(CallByName(objAxis, "AxisTitle", CallType.Get), "Text", CallType.Let, strValueTitle)
        For intAxis As Integer = 1 To 2
            CallByName(CallByName(CallByName(CallByName(objChart, "Axes", CallType.Method, intAxis), "TickLabels", CallType.Get), "Font", CallType.Get), "Size", CallType.Let, sngAxisFontSize)
        Next
        CallByName(objChart, "HasDataTable", CallType.Let, blnDataTable)
        ' The chart keeps the data already copied into its sheet after the workbook closes.
        CallByName(objBook, "Close", CallType.Method)
    End Sub

    ' The table's rows (headers first when asked) into a 0-based array; 1 on success.
    Public Function DataTableToArray(ByVal objTable As System.Data.DataTable, ByRef arrData As Object, ByVal blnHeaders As Boolean) As Integer
        ' A missing table returns 0 and leaves arrData unchanged.
        If objTable Is Nothing Then Return 0
        Dim intTop As Integer = If(blnHeaders, 1, 0)
        ' A table with 3 rows and 2 columns and headers gives arr(3, 1): 4 rows by 2 columns, with
        ' the names in row 0.
        Dim arr(objTable.Rows.Count + intTop - 1, objTable.Columns.Count - 1) As Object
        For intC As Integer = 0 To objTable.Columns.Count - 1
            If blnHeaders Then arr(0, intC) = objTable.Columns(intC).ColumnName
            For intR As Integer = 0 To objTable.Rows.Count - 1
                ' Null cells stay DBNull; TwoDArrayToTable later shows them as empty text.
                arr(intR + intTop, intC) = objTable.Rows(intR)(intC)
            Next
        Next
        arrData = arr
        Return 1
    End Function

    ' The text file at the end (a linked field when blnLink), formatted.
    Public Sub AddTextFile(ByVal strTextFile As String, ByVal blnLink As Boolean, ByVal strFont As String, ByVal sngSize As Single, ByVal sngSpaceAfter As Single, ByVal intAlign As ParagraphAlignType, ByVal lngColor As ColorType, ByVal blnBold As Boolean, ByVal blnItalic As Boolean, ByVal intAnimation As AnimationType, ByVal blnUnderline As Boolean, ByVal blnStrikeThrough As Boolean, ByVal blnSmallCaps As Boolean, ByVal blnAllCaps As Boolean)
        ' EndRange also stores the end range in mobjRange, which the next line inserts into;
        ' intStart marks where the file's text begins.
        Dim intStart As Integer = CallByName(EndRange(), "Start", CallType.Get)
        CallNamed(mobjRange, "InsertFile", New String() {"FileName", "ConfirmConversions", "Link"}, strTextFile, False, blnLink)
        ' Runs from the insert point to the end of the content, which covers all the inserted text
        ' for the formatting below.
        Dim objRange As Object = CallByName(mobjDoc, "Range", CallType.Method, intStart, CallByName(CallByName(mobjDoc, "Content", CallType.Get), "End", CallType.Get))
        SetAll(CallByName(objRange, "Font", CallType.Get), New String() {"Name", "Size", "Color", "Bold", "Italic", "Animation", "Underline", "StrikeThrough", "SmallCaps", "AllCaps"}, _
               strFont, sngSize, lngColor, blnBold, blnItalic, intAnimation, If(blnUnderline, 1, 0), blnStrikeThrough, blnSmallCaps, blnAllCaps)
        SetAll(CallByName(objRange, "ParagraphFormat", CallType.Get), New String() {"Alignment", "SpaceAfter"}, intAlign, sngSpaceAfter)
    End Sub

    ' A block of cells of a sheet (index or name): shown text when blnText, else values. 1 on success.
    Public Function ExcelToTwoDArray(ByVal strFile As String, ByVal objSheet As Object, ByVal intStartRow As Integer, ByVal intStartColumn As Integer, ByVal intEndRow As Integer, ByVal intEndColumn As Integer, ByRef arrData As Object, ByVal blnText As Boolean, ByVal strPassword As String, ByVal strWritePassword As String) As Integer
        Dim objExcel As Object = Nothing
        Dim objBook As Object = Nothing
        Try
            ' Starts its own Excel instance; the Finally block closes the workbook without saving
            ' and quits Excel, whether or not reading succeeds.
            objExcel = CreateObject("Excel.Application")
            objBook = CallNamed(CallByName(objExcel, "Workbooks", CallType.Get), "Open", New String() {"Filename", "ReadOnly", "Password", "WriteResPassword"}, _
                                strFile, True, strPassword, strWritePassword)
            Dim objCells As Object = CallByName(CallByName(objBook, "Worksheets", CallType.Get, objSheet), "Cells", CallType.Get)
            ' Row and column bounds are inclusive: rows 2 to 4 give three rows, indexed 0 to 2.
            Dim arr(intEndRow - intStartRow, intEndColumn - intStartColumn) As Object
            For intR As Integer = 0 To intEndRow - intStartRow
                For intC As Integer = 0 To intEndColumn - intStartColumn
                    ' Text is the cell as Excel displays it (number format applied); Value is the
                    ' underlying value.
                    arr(intR, intC) = CallByName(CallByName(objCells, "Item", CallType.Get, intStartRow + intR, intStartColumn + intC), If(blnText, "Text", "Value"), CallType.Get)
                Next
            Next
            arrData = arr
            Return 1
        Catch
            Return 0
        Finally
            If objBook IsNot Nothing Then CallByName(objBook, "Close", CallType.Method, False)
            If objExcel IsNot Nothing Then CallByName(objExcel, "Quit", CallType.Method)
        End Try
    End Function

    ' The rows of the XML file's first table; 1 on success.
    Public Function XMLFileToArray(ByVal strFile As String, ByRef arrData As Object, ByVal blnHeaders As Boolean) As Integer
        Dim objSet As New System.Data.DataSet()
        Try
            ' ReadXml infers the tables from the file. A file that yields no table makes Tables(0)
            ' throw, which the Catch turns into 0.
            objSet.ReadXml(strFile)
            Return DataTableToArray(objSet.Tables(0), arrData, blnHeaders)
        Catch
            Return 0
        End Try
    End Function

    Public Sub FindAndReplace(ByVal strFind As String, ByVal strReplace As String, ByVal blnMatchCase As Boolean, ByVal blnWholeWord As Boolean)
        ' Replace 2 is Word's replace-all, run over the whole document content.
        CallNamed(CallByName(CallByName(mobjDoc, "Content", CallType.Get), "Find", CallType.Get), "Execute", _
                  New String() {"FindText", "MatchCase", "MatchWholeWord", "ReplaceWith", "Replace"}, strFind, blnMatchCase, blnWholeWord, strReplace, 2)
    End Sub

    ' Word prints the document to a PS file on its active printer; Ghostscript makes the PDF.
    Private Sub ConvertToPdf(ByVal strPDF As String)
        Dim strPS As String = mstrTempFile & ".ps"
        ' Background False keeps PrintOut from returning before the print to strPS has finished,
        ' so the converter reads a complete file.
        CallNamed(mobjDoc, "PrintOut", New String() {"Background", "OutputFileName", "PrintToFile"}, False, strPS, True)
        Dim oPDF As New PDFCreate
        ' Runs the PostScript through Ghostscript with the current PDF settings. The returned page
        ' count is not used here.
        oPDF.CreatePDFfromPS(strPDF, strPS)
        IO.File.Delete(strPS)
    End Sub

    ' The temp file's name; the constructor puts the temp folder before it.
    Private Function GetUniqueFileName() As String
        ' Format "N" gives 32 hex digits without hyphens, so each call yields a distinct name that
        ' is valid in a path.
        Return "doc" & Guid.NewGuid().ToString("N")
    End Function
End Class
End Namespace
