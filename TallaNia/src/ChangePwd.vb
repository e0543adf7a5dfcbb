''' <summary>
''' Changes the password of the user who logged in (TextBox2, from LoginSm).
''' </summary>
Public Class ChangePwd

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If TextBox1.Text <> TextBox3.Text Then
            Label4.Text = My.Resources.NewPM
        Else
            My.Computer.Registry.SetValue(LoginSm.PasswordKey, TextBox2.Text, TaltaLix.GetHash(TextBox1.Text))
            Label4.Text = ""
            Me.Close()
        End If
        TextBox1.Text = ""
        TextBox3.Text = ""
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        TextBox1.Text = ""
        TextBox3.Text = ""
        Label4.Text = ""
    End Sub
End Class
