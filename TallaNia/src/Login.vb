''' <summary>
''' The full-screen lock (TaltaLix.CompLock): only a stored user with the right password closes it.
''' </summary>
Public Class Login

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        If LoginSm.LogOn(UsernameTextBox, PasswordTextBox, Label1) Then Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Login_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' As on the bar, ALT + F4 does not close the lock.
        If e.Alt And e.KeyCode = Keys.F4 Then e.Handled = True
    End Sub
End Class
