' STAND-IN: the PostScript printer that the host stand-ins print through, in place of a Windows
' printer driver. It writes PostScript with Mono's printing (PrintToFile, PrintFileName) on the
' default CUPS printer. A print with no file named goes to its FILE: port, whose "Print to File"
' dialog takes its file name from the sender (PDFOSEND.EXE): the dialog waits for an answer file,
' named after its caption, in DialogFolder.

Public Class StandInPage
    Public Text As String = ""
    Public Header As String = ""
    Public Footer As String = ""
End Class

Public Class StandInPrinter
    Public Const DialogCaption As String = "Print to File"
    Public Shared ReadOnly DialogFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "print-to-file-dialog")
    ' How long the dialog waits for the sender's answer.
    Public Shared DialogTimeoutSeconds As Integer = 60

    Public Pages As New List(Of StandInPage)
    Public Font As New Font("Courier New", 10)
    Public TextColor As Color = Color.Black
    Public Alignment As StringAlignment = StringAlignment.Near
    Public HeaderAlignment As StringAlignment = StringAlignment.Center
    Public FooterAlignment As StringAlignment = StringAlignment.Center
    Public Landscape As Boolean
    ' In hundredths of an inch.
    Public Margins As New Margins(100, 100, 100, 100)

    Public Function AddPage(ByVal strText As String, Optional ByVal strHeader As String = "", Optional ByVal strFooter As String = "") As StandInPage
        Dim page As New StandInPage With {.Text = strText, .Header = strHeader, .Footer = strFooter}
        Pages.Add(page)
        Return page
    End Function

    ''' <summary>
    ''' Prints the pages to strFile, or with no file to the FILE: port's dialog. A page whose text
    ''' does not fit goes on over further sheets.
    ''' </summary>
    Public Sub Print(Optional ByVal strFile As String = "")
        If strFile = "" Then strFile = AskFileName(DialogCaption)
        Dim lines As New List(Of String())
        For Each page As StandInPage In Pages
            lines.Add(page.Text.Replace(vbCrLf, vbLf).Split(ChrW(10)))
        Next
        Dim pageIndex As Integer = 0
        Dim lineIndex As Integer = 0
        Using doc As New PrintDocument
            doc.PrinterSettings.PrintToFile = True
            doc.PrinterSettings.PrintFileName = strFile
            doc.DefaultPageSettings.Landscape = Landscape
            doc.DefaultPageSettings.Margins = Margins
            doc.PrintController = New StandardPrintController
            AddHandler doc.PrintPage,
                Sub(sender As Object, e As PrintPageEventArgs)
                    If Pages.Count = 0 Then Return
                    Dim page As StandInPage = Pages(pageIndex)
                    ' Mono's PostScript output counts one unit as one point whatever the page
                    ' unit says, so the page is laid out in points.
                    e.Graphics.PageUnit = GraphicsUnit.Point
                    Dim area As New RectangleF(e.MarginBounds.X * 0.72F, e.MarginBounds.Y * 0.72F, e.MarginBounds.Width * 0.72F, e.MarginBounds.Height * 0.72F)
                    ' Fonts sized in page units (points): Mono draws a font sized in points 4/3 too big.
                    Using brush As New SolidBrush(TextColor), small As New Font(Font.FontFamily, 8, GraphicsUnit.World), pageFont As New Font(Font.FontFamily, Font.SizeInPoints, Font.Style, GraphicsUnit.World)
                        DrawLine(e.Graphics, page.Header, small, brush, HeaderAlignment, area.Left, area.Top / 2, area.Width)
                        DrawLine(e.Graphics, page.Footer, small, brush, FooterAlignment, area.Left, area.Bottom + (e.PageBounds.Height * 0.72F - area.Bottom) / 2 - small.GetHeight(e.Graphics), area.Width)
                        Dim y As Single = area.Top
                        Dim lineHeight As Single = Font.GetHeight(e.Graphics)
                        Do While lineIndex < lines(pageIndex).Length AndAlso (y + lineHeight <= area.Bottom OrElse y = area.Top)
                            DrawLine(e.Graphics, lines(pageIndex)(lineIndex), pageFont, brush, Alignment, area.Left, y, area.Width)
                            y += lineHeight
                            lineIndex += 1
                        Loop
                    End Using
                    If lineIndex >= lines(pageIndex).Length Then
                        pageIndex += 1
                        lineIndex = 0
                    End If
                    e.HasMorePages = pageIndex < Pages.Count
                End Sub
            doc.Print()
        End Using
    End Sub

    ' Draws at a point: Mono's PostScript output drops some text laid out in rectangles.
    Private Shared Sub DrawLine(ByVal g As Graphics, ByVal strText As String, ByVal f As Font, ByVal b As Brush, ByVal align As StringAlignment, ByVal x As Single, ByVal y As Single, ByVal width As Single)
        If strText = "" Then Return
        Dim free As Single = width - g.MeasureString(strText, f).Width
        If align = StringAlignment.Center Then x += free / 2
        If align = StringAlignment.Far Then x += free
        g.DrawString(strText, f, b, x, y)
    End Sub

    ''' <summary>
    ''' The FILE: port's dialog: waits for the sender's answer file named after the caption, takes
    ''' the file name from it and removes it. No answer in time cancels the print.
    ''' </summary>
    Public Shared Function AskFileName(ByVal strCaption As String) As String
        Dim answer As String = IO.Path.Combine(DialogFolder, strCaption & ".answer")
        Dim deadline As Date = Now.AddSeconds(DialogTimeoutSeconds)
        Do Until IO.File.Exists(answer)
            If Now > deadline Then Throw New Exception("The """ & strCaption & """ dialog got no file name; the print was cancelled.")
            Threading.Thread.Sleep(100)
        Loop
        Dim strFile As String = IO.File.ReadAllText(answer).Trim()
        IO.File.Delete(answer)
        Return strFile
    End Function
End Class
