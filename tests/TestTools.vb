Module TestTools
    ' Runs a program (gs, pdfinfo, pdftotext, pdftohtml, sqlite3); returns its output and error text.
    Function Run(ByVal exe As String, ByVal args As String) As String
        Using p As Process = Process.Start(New ProcessStartInfo(exe, args) With {.RedirectStandardOutput = True, .RedirectStandardError = True, .UseShellExecute = False})
            Run = p.StandardOutput.ReadToEnd() & p.StandardError.ReadToEnd()
            p.WaitForExit()
        End Using
    End Function
End Module
