' STAND-IN: InternetExplorer.Application, in place of Internet Explorer driven by late binding:
' only what the core calls (Navigate, Busy, ReadyState, ExecWB, Quit). Navigate fetches the address
' at once: a file path, or a URL through WebClient (http, file). An address that can't be fetched
' gives the browser's "cannot display the webpage" page. ExecWB with OLECMDID_PRINT (6) prints the
' page's text to the default printer: tags stripped, lines wrapped at 56 characters (the width of
' the printer stand-in's portrait page), with the browser's header (the page title) and footer (the
' address), or with the header and footer that pvaIn gives as {header, footer}.
<System.Runtime.InteropServices.ProgId("InternetExplorer.Application")>
Public Class InternetExplorerApplication
    Public Const CannotDisplay As String = "Internet Explorer cannot display the webpage"
    Public ReadOnly Property Busy As Boolean = False
    ' READYSTATE_COMPLETE once a page is loaded.
    Public Property ReadyState As Integer
    Private Address As String = ""
    Private Html As String = ""

    Public Sub Navigate(ByVal strURL As String)
        Address = strURL
        Try
            If IO.File.Exists(strURL) Then Html = IO.File.ReadAllText(strURL) Else Html = New Net.WebClient().DownloadString(strURL)
        Catch ex As Exception
            Html = "<title>" & CannotDisplay & "</title><h1>" & CannotDisplay & "</h1><p>Most likely causes:<li>You are not connected to the Internet.<li>The website is encountering problems.<li>There might be a typing error in the address.<p>What you can try:<li>Diagnose Connection Problems<li>More information"
        End Try
        ReadyState = 4
    End Sub

    Public Sub ExecWB(ByVal intCommand As Integer, ByVal intOption As Integer, Optional ByVal pvaIn As Object = Nothing, Optional ByVal pvaOut As Object = Nothing)
        If intCommand <> 6 Then Return
        Dim rx As Func(Of String, String, String, String) = Function(s, pattern, replacement) Text.RegularExpressions.Regex.Replace(s, pattern, replacement, Text.RegularExpressions.RegexOptions.IgnoreCase)
        Dim title As String = Text.RegularExpressions.Regex.Match(Html, "<title[^>]*>([\s\S]*?)</title>", Text.RegularExpressions.RegexOptions.IgnoreCase).Groups(1).Value.Trim()
        Dim body As String = rx(Html, "<(script|style|title)[\s\S]*?</\1>", "")
        body = rx(body, "<(br|p|div|h\d|li|tr|table)\b[^>]*>", vbLf)
        body = Net.WebUtility.HtmlDecode(rx(body, "<[^>]*>", ""))
        body = rx(rx(body, "[ \t\r]+", " "), "\s*\n\s*", vbLf).Trim()
        body = rx(body, "(?=[^\n]{57})([^\n]{1,56}) ", "$1" & vbLf)
        Dim printer As New StandInPrinter With {.HeaderAlignment = StringAlignment.Near, .FooterAlignment = StringAlignment.Near}
        If pvaIn Is Nothing Then printer.AddPage(body, title, Address) Else printer.AddPage(body, pvaIn(0), pvaIn(1))
        printer.Print()
    End Sub

    Public Sub Quit()
    End Sub
End Class
