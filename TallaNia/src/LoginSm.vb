''' <summary>
''' A stored user logs in before users are added, removed or changed; OK keeps the name in
''' TaltaLix.UserLoginName.
''' </summary>
Public Class LoginSm
    Inherits LoginBox

    Public Sub New()
        Name = "LoginSm"
        Text = "Login"
    End Sub

    ''' <summary>
    ''' Each user is a value under this key: the name, holding the hash (TaltaLix.GetHash) of the
    ''' password.
    ''' </summary>
    Friend Const PasswordKey As String = "HKEY_LOCAL_MACHINE\Software\JallaVo\Password"

    ''' <summary>
    ''' Returns "" when the user is stored with this password, else the message to show.
    ''' </summary>
    Friend Shared Function Check(ByVal Name As String, ByVal Pwd As String) As String
        Dim Stored As String = CStr(My.Computer.Registry.GetValue(PasswordKey, Name, Nothing))
        If Stored Is Nothing Then Return Name & " " & My.Resources.DoesNE
        If Stored <> TaltaLix.GetHash(Pwd) Then Return My.Resources.InvalidP
        Return ""
    End Function

    ''' <summary>
    ''' Checks the boxes of a login form (this one or Login), shows the message and keeps the name
    ''' of the user who logs in; the form then starts empty for the next one.
    ''' </summary>
    Friend Shared Function LogOn(ByVal UserBox As TextBox, ByVal PwdBox As TextBox, ByVal Msg As Label) As Boolean
        Msg.Text = Check(UserBox.Text, PwdBox.Text)
        PwdBox.Text = ""
        If Msg.Text <> "" Then Return False
        TaltaLix.UserLoginName = UserBox.Text
        UserBox.Text = ""
        Return True
    End Function

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        If LogOn(UsernameTextBox, PasswordTextBox, Label1) Then Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Label1.Text = ""
        PasswordTextBox.Text = ""
    End Sub
End Class
