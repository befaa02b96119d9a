''' <summary>
''' Windows Forms shows an exception that escapes an event handler in its dialog, with Continue and
''' Quit. Mono shows that dialog only when Environment.UserInteractive is True, which it never is,
''' and ends the program instead; this handler shows the same dialog there.
''' </summary>
Partial Class Form1
    Shared Sub New()
        AddHandler System.Windows.Forms.Application.ThreadException, AddressOf ShowThreadException
    End Sub

    Private Shared Sub ShowThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        Using dialog As New System.Windows.Forms.ThreadExceptionDialog(e.Exception)
            If dialog.ShowDialog() = System.Windows.Forms.DialogResult.Abort Then System.Windows.Forms.Application.Exit()
        End Using
    End Sub
End Class
