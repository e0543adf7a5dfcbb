''' <summary>
''' Builds an about dialog that shows three version strings and moves its labels onto a picture box.
''' Two of those labels open further forms, but only after the login dialog returns OK. Test walks
''' through a manual check sequence. Each step shows a prompt box, then starts programs and explorer
''' windows without waiting, so the tester confirms each result by eye. Any exception stops the rest
''' of the sequence and shows one generic error box.
''' </summary>
Public Class About


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()


        ' Add any initialization after the InitializeComponent() call.
        Label1.Text = "SH: " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build
        ' GetValue returns Nothing when the key or value is absent, so the label then reads just
        ' "OS: ".
        Label3.Text = "OS: " & My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\JallaVo\OS", "Version", Nothing)
        Label5.Text = "SI: " + TaltaLix.getSIVersion()

        ' Transparent Effect
        Label2.Parent = PictureBox1
        Label4.Parent = PictureBox1
        FreeMM.Parent = PictureBox1
        BulletP1.Parent = PictureBox1
        BulletP2.Parent = PictureBox1
        BulletP3.Parent = PictureBox1
        Label1.Parent = PictureBox1
        Label3.Parent = PictureBox1
        Label5.Parent = PictureBox1

    End Sub

    Public Sub Test()
        Dim ext() As String
        Dim i As String

        Try
            MsgBox("Correct About Version?")

            For Each i In TaltaLix.SupportAutoLaunch
                ' Each entry is split on commas and its second field is used as the executable
                ' path. An entry without a comma makes ext(1) out of range, which jumps to the
                ' Catch and skips every later step.
                ext = Split(i, ",")
                If My.Computer.FileSystem.FileExists(ext(1)) Then
                    MsgBox(ext(1))
                    Shell(ext(1), 1)
                End If
            Next

            ' This is optional: the prompt and launch happen only when the file exists.
            If My.Computer.FileSystem.FileExists("c:\JallaVo\Shell\BarCode.exe") Then
                MsgBox("Start BarCode: correct version?")
                Shell("c:\JallaVo\Shell\BarCode.exe", 1)
            End If

            MsgBox("Start Printer: Instert & Remove all 3 USBs")
            Shell("explorer.exe ,::{2227A280-3AEA-1069-A2DE-08002B30309D}", 1)
            Shell("control.exe", 1)
            MsgBox("Control, Time, Audio")
            Shell("rundll32.exe shell32.dll,Control_RunDLL timedate.cpl", 1)
            Process.Start("c:\windows\system32\Sndvol32.exe")
            MsgBox("Display Document Areas: MyComp, MyDoc, MyTemplates & Symbols,")
            Shell("explorer.exe /n, /e,::{20D04FE0-3AEA-1069-A2D8-08002B30309D}", 1)
            Shell("explorer.exe /e, ::{450d8fba-ad25-11d0-98a8-0800361b1103}", 1)
            Shell("explorer.exe /e, ::{450d8fba-ad25-11d0-98a8-0800361b1103}\My Symbols", 1)
            TaltaLix.FileSel("::{450d8fba-ad25-11d0-98a8-0800361b1103}\My Templates", TaltaLix.AllFilter)
            Shell("explorer.exe /e, " + TaltaLix.SupportSymbolsPath, 1)

            MsgBox("Start Training")
            TaltaLix.FileSel(TaltaLix.SupportManualsPath, TaltaLix.PDFFilter)
            TaltaLix.FileSel(TaltaLix.SupportVideosPath, TaltaLix.VideoFilter)
            TaltaLix.FileSel(TaltaLix.SupportHowTosPath, TaltaLix.AllFilter)
            Shell("explorer.exe /e, " + TaltaLix.SupportExamplesPath, 1)
        Catch
            MessageBox.Show("ERROR WHILE TESTING")
        End Try

    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' A disposed form cannot be shown again. Closed first, so the modal loop ends and the
        ' bar is enabled again (under Mono a bare Dispose leaves it disabled).
        Close()
        Dispose(True)
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        ' The user name is cleared after a successful login so that the next ShowDialog of the
        ' same login form starts empty.
        If (LoginCtl.ShowDialog() = DialogResult.OK) Then

            LoginCtl.UsernameTextBox.Text = ""
            TaltaLix.LoadInitForm()
            Init.Show()
        End If
    End Sub


    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        If (LoginCtl.ShowDialog() = DialogResult.OK) Then

            LoginCtl.UsernameTextBox.Text = ""
            Debug.Show()

        End If

    End Sub
End Class
