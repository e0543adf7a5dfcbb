''' <summary>
''' Adds a user; the first user also turns login on (Button1 then reads EnableL), as removing the
''' last one in DeleteUsr turns it off.
''' </summary>
Public Class LoginForm2

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If TextBox1.Text = "" Then
            Label4.Text = My.Resources.UserN
        ElseIf My.Computer.Registry.GetValue(LoginSm.PasswordKey, TextBox1.Text, Nothing) IsNot Nothing Then
            Label4.Text = My.Resources.UserNA
        ElseIf TextBox2.Text <> TextBox3.Text Then
            Label4.Text = My.Resources.RetypePM
        Else
            My.Computer.Registry.SetValue(LoginSm.PasswordKey, TextBox1.Text, TaltaLix.GetHash(TextBox2.Text))
            If My.Computer.Registry.LocalMachine.OpenSubKey("Software\JallaVo\Password").ValueCount() = 1 Then
                My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\JallaVo\OS", "EnableLogin", "1")
                TaltaLix.EnableLoginToolStripMenuItem.Text = My.Resources.DisableSt
                TaltaLix.EnableLoginToolStripMenuItem.Visible = True
                TaltaLix.ToolStripMenuItem4.Visible = True
                TaltaLix.ToolStripMenuItem3.Visible = True
                TaltaLix.LockStationToolStripMenuItem.Visible = True
            End If
            TextBox1.Text = ""
            Label4.Text = ""
            Me.Close()
        End If
        TextBox2.Text = ""
        TextBox3.Text = ""
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        Label4.Text = ""
    End Sub
End Class
