Option Strict Off
Option Explicit On
Namespace AppState
Partial Module GhostscriptNative
    ''' <summary>
    ''' Ghostscript's stdio callback: the caller's handle, a buffer and its length in bytes. It
    ''' returns the number of bytes taken.
    ''' </summary>
    Public Delegate Function StdioCallback(ByVal handle As IntPtr, ByVal buffer As IntPtr, ByVal length As Integer) As Integer

    ' Kept in a field so that the delegate outlives every instance that calls it.
    Private ReadOnly StdioDelegate As StdioCallback = AddressOf StdioProxy
    ' What Ghostscript writes to stdout and stderr during the current run.
    Private ReadOnly RunOutput As New System.Text.StringBuilder
    ' Ghostscript's "quit" code, which a normal end of a run returns.
    Private Const GsQuit As Integer = -101

    ''' <summary>
    ''' Copies length bytes of Ghostscript's output into the run's output text.
    ''' </summary>
    Private Function HandleStdio(ByVal instance As IntPtr, ByVal buffer As IntPtr, ByVal length As Integer) As Integer
        If length <= 0 Then Return 0
        Dim bytes(length - 1) As Byte
        Dim pinned As GCHandle = GCHandle.Alloc(bytes, GCHandleType.Pinned)
        Try
            CopyMemory(pinned.AddrOfPinnedObject(), buffer, length)
        Finally
            pinned.Free()
        End Try
        RunOutput.Append(System.Text.Encoding.UTF8.GetString(bytes))
        Return length
    End Function

    ''' <summary>
    ''' Runs Ghostscript in this process with the given arguments (no program name) and returns
    ''' what it wrote. A failing run throws an exception naming the step, the code and the output.
    ''' </summary>
    Public Function RunGhostscript(ByVal ParamArray args() As String) As String
        SyncLock RunOutput
            Dim instance As IntPtr
            Dim code As Integer
            Dim argv(args.Length) As IntPtr
            RunOutput.Length = 0
            code = GsapiNewInstance(instance, IntPtr.Zero)
            If code < 0 Then Throw New ApplicationException("Ghostscript: gsapi_new_instance failed with code " & code & ".")
            Try
                GsapiSetStdio(instance, Nothing, StdioDelegate, StdioDelegate)
                argv(0) = Marshal.StringToHGlobalAnsi("gs")
                For i As Integer = 0 To args.Length - 1
                    argv(i + 1) = Marshal.StringToHGlobalAnsi(args(i))
                Next
                Dim pinned As GCHandle = GCHandle.Alloc(argv, GCHandleType.Pinned)
                Try
                    code = GsapiInitWithArgs(instance, argv.Length, pinned.AddrOfPinnedObject())
                Finally
                    pinned.Free()
                End Try
                Dim exitCode As Integer = GsapiExit(instance)
                If code = 0 OrElse code = GsQuit Then code = exitCode
            Finally
                GsapiDeleteInstance(instance)
                For Each p As IntPtr In argv
                    If p <> IntPtr.Zero Then Marshal.FreeHGlobal(p)
                Next
            End Try
            If code < 0 AndAlso code <> GsQuit Then
                Throw New ApplicationException("Ghostscript failed with code " & code & ": " & RunOutput.ToString().Trim())
            End If
            Return RunOutput.ToString()
        End SyncLock
    End Function

    ''' <summary>
    ''' Ghostscript's revision as "major.minor": 854 reads "8.54", 10000 reads "10.00".
    ''' </summary>
    Public Function GetVersionText() As String
        Dim info As New RevisionInfo
        If GsapiRevision(info, Marshal.SizeOf(info)) <> 0 Then Throw New ApplicationException("Ghostscript: gsapi_revision failed.")
        RevisionCode = CInt(info.Revision)
        If RevisionCode < 1000 Then Return Format(RevisionCode / 100, "0.00")
        Return Format(RevisionCode \ 1000 + ((RevisionCode Mod 1000) \ 10) / 100, "0.00")
    End Function

    ''' <summary>
    ''' Renders pages intFirstPage to intLastPage of a PDF to PNG at intResolution dots per inch,
    ''' one file a page: strPNGFile for one page, else strPNGFile numbered before its extension
    ''' (page1.png, page2.png, … for page.png), counted from 1. The PDF is read with the user
    ''' password in PDFPassword.
    ''' </summary>
    Public Sub RenderPNGPages(ByVal strPDFFile As String, ByVal strPNGFile As String, ByVal intFirstPage As Integer, ByVal intLastPage As Integer, ByVal intResolution As Integer)
        If intLastPage > intFirstPage Then strPNGFile = System.IO.Path.ChangeExtension(strPNGFile, Nothing) & "%d" & System.IO.Path.GetExtension(strPNGFile)
        RunGhostscript("-q", "-dNOPAUSE", "-dBATCH", "-dSAFER", "-sDEVICE=png16m", "-r" & intResolution, "-dFirstPage=" & intFirstPage, "-dLastPage=" & intLastPage, "-sPDFPassword=" & PDFPassword, "-sOutputFile=" & strPNGFile, "-f", strPDFFile)
    End Sub
End Module
End Namespace
