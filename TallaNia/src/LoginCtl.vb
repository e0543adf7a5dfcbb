''' <summary>
''' Guards the service screens (Init, Debug) with the password of the week, TaltaLix.ObfWeek.
''' </summary>
Public Class LoginCtl
    Inherits LoginBox

    Public Sub New()
        Name = "LoginCtl"
        Text = "Service Login"
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        If TaltaLix.ObfWeek(PasswordTextBox.Text) = 1 Then
            Label1.Text = ""
            Me.DialogResult = DialogResult.OK
        Else
            Label1.Text = My.Resources.InvalidP
        End If
        PasswordTextBox.Text = ""
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Label1.Text = ""
        PasswordTextBox.Text = ""
    End Sub
End Class
