' STAND-IN: PDFOSEND.EXE, the sender, in place of the Windows program that types a file name into
' a printer's "Print to File" window. Called as PDFOSEND.EXE "caption" "file": it answers the
' printer stand-in's dialog of that caption with the file name, and waits until the dialog has
' taken it. Exit code 0 when taken, 1 when no dialog took it in time, 2 on wrong arguments.
Module Sender
    Function Main(ByVal args() As String) As Integer
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: PDFOSEND.EXE caption file")
            Return 2
        End If
        IO.Directory.CreateDirectory(StandInPrinter.DialogFolder)
        Dim answer As String = IO.Path.Combine(StandInPrinter.DialogFolder, args(0) & ".answer")
        ' Written aside and moved, so that the dialog never reads half an answer.
        IO.File.WriteAllText(answer & ".tmp", args(1))
        If IO.File.Exists(answer) Then IO.File.Delete(answer)
        IO.File.Move(answer & ".tmp", answer)
        Dim deadline As Date = Now.AddSeconds(StandInPrinter.DialogTimeoutSeconds)
        Do While IO.File.Exists(answer)
            If Now > deadline Then
                IO.File.Delete(answer)
                Return 1
            End If
            Threading.Thread.Sleep(100)
        Loop
        Return 0
    End Function
End Module
