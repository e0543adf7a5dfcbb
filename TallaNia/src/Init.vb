''' <summary>
''' Gathers maintenance actions behind a bank of buttons. Each click handler does one of three
''' things: writes a fixed text command to TaltaLix.ComPort1 or TaltaLix.ComPort2, starts an
''' external program or document, or writes string values under the HKLM OS registry key. The setup
''' handlers pair those registry writes with fbwfmgr.exe calls made through
''' TaltaLix.ShellandWaitHidden in a fixed order, then close the form. Most handlers end by painting
''' their own button light blue, and nothing in this class sets that colour back. Button38 steps
''' through resource strings, printer error codes, forms and localized message boxes, one after
''' another, for a visual check.
''' </summary>
Public Class Init

    ''' <summary>
    ''' Binds the kernel32 Beep export under a new name, taking a frequency in hertz and a duration
    ''' in milliseconds. The call returns only after the tone ends, so whatever thread calls it is
    ''' held for the full duration.
    ''' </summary>
    Public Declare Function NtBeep Lib "kernel32" Alias "Beep" (ByVal FreqHz As Integer, ByVal DurationMs As Integer) As Integer

    ''' <summary>
    ''' The integer values are handed to TaltaLix.ExitSystem.CloseWindows. In this class only Reboot
    ''' (2) is passed, from Button16.
    ''' </summary>
    Public Enum CloseOptions As Integer
        LogingOff = 0
        Shutdown = 1
        Reboot = 2
    End Enum

    ''' <summary>
    ''' Sends the RESET command, ended with CR+LF, on ComPort1, the port this class uses for the
    ''' caret/tilde command set. The port must already be open in TaltaLix, because this handler
    ''' opens nothing itself.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        TaltaLix.ComPort1.Write("~S,RESET" & vbCrLf)
        Button3.BackColor = Color.LightBlue
    End Sub

    ''' <summary>
    ''' ComPort2 gets the short single-letter and W,n,n commands. Every write to it ends with CR+LF,
    ''' just as the writes to ComPort1 do.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        TaltaLix.ComPort2.Write("k" & vbCrLf)
        Button2.BackColor = Color.LightBlue
    End Sub

    ''' <summary>
    ''' Picks between two calibration executables by checking only whether the first one exists. The
    ''' second path is launched without its own check, so ShellChk gets it even if it is absent too.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If My.Computer.FileSystem.FileExists("C:\Program Files\TouchKit\TouchKit.exe") Then

            TaltaLix.ShellChk("C:\Program Files\TouchKit\TouchKit.exe", 1)

        Else
            TaltaLix.ShellChk("C:\Program Files\eGalaxTouch\eGalaxTouch.exe", 1)
        End If
        Button4.BackColor = Color.LightBlue
    End Sub

    ''' <summary>
    ''' The Debug form is shown before "t" is written, so that form is already open when the command
    ''' goes out on ComPort2.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Debug.Show()
        TaltaLix.ComPort2.Write("t" & vbCrLf)
        Button1.BackColor = Color.LightBlue
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Debug.Show()
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PtrCmd.Show()
    End Sub


    ''' <summary>
    ''' Full setup that leaves the OS in its locked state. It clears the tag folder, turns the write
    ''' filter on, writes four OS flags with Mil = "0", adds three registry-hive exclusions, then
    ''' closes this form.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Try
            ' Any failure while checking for or deleting the folder is swallowed by the empty
            ' Catch, so the setup steps below still run.
            If My.Computer.FileSystem.DirectoryExists("C:\Documents and Settings\Default User\My Documents\MC Tags") = True Then
                My.Computer.FileSystem.DeleteDirectory("C:\Documents and Settings\Default User\My Documents\MC Tags", Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
            End If
        Catch
        End Try

        ' fbwfmgr.exe /enable comes first here, while Button19 writes the registry flags before
        ' enabling. Keep each order as it is if the sequence is edited.
        TaltaLix.ShellandWaitHidden("C:\Windows\System32\fbwfmgr.exe", "/enable")
        ' SetValue with a String writes a string value, so these flags are "0"/"1" text and not
        ' DWORDs. Anything that reads them must compare strings.
        My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\JallaVo\OS", "Mil", "0")
        My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\JallaVo\OS", "OpeningDisplay", "1")
        My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\JallaVo\OS", "OSLock", "1")
        My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\JallaVo\OS", "init", "1")

        ' Each hive file (SYSTEM, DEFAULT, SOFTWARE) is added in a separate fbwfmgr.exe call, one
        ' call per exclusion.
        TaltaLix.ShellandWaitHidden("C:\Windows\System32\fbwfmgr.exe", "/addexclusion C: \Windows\system32\config\SYSTEM")
        TaltaLix.ShellandWaitHidden("C:\Windows\System32\fbwfmgr.exe", "/addexclusion C: \Windows\system32\config\DEFAULT")
        TaltaLix.ShellandWaitHidden("C:\Windows\System32\fbwfmgr.exe", "/addexclusion C: \Windows\system32\config\SOFTWARE")
        ' Closing right after the last exclusion means this form shows no result from the calls
        ' above.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Button11 and Button10 form a pair on ComPort2: they differ only in the last field, "W,8,0"
    ''' against "W,8,1".
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        TaltaLix.ComPort2.Write("W,8,0" & vbCrLf)
        Button11.BackColor = Color.LightBlue
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        TaltaLix.ComPort2.Write("W,8,1" & vbCrLf)
        Button10.BackColor = Color.LightBlue
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Me.Close()
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Sets the lock in three places, in this order: the OSLock registry value, the write filter,
    ''' then the in-memory TaltaLix.OSLock flag. Button14 undoes only the last two.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\JallaVo\OS", "OSLock", "1")
        TaltaLix.ShellandWaitHidden("C:\Windows\System32\fbwfmgr.exe", "/enable")
        TaltaLix.OSLock = True
        Button13.BackColor = Color.LightBlue
    End Sub

    ''' <summary>
    ''' Opens a command prompt through ShellChk, passing the same second argument (1) as the other
    ''' launches in this class.
    ''' </summary>
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        TaltaLix.ShellChk("cmd.exe", 1)
    End Sub

    ''' <summary>
    ''' Restarts the machine through TaltaLix.ExitSystem, passing CloseOptions.Reboot, which has the
    ''' value 2.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        TaltaLix.ExitSystem.CloseWindows(CloseOptions.Reboot)
    End Sub

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        ' Only the filter and TaltaLix.OSLock change here; the OSLock registry value set by OS
        ' Lock stays "1".
        TaltaLix.ShellandWaitHidden("C:\Windows\System32\fbwfmgr.exe", "/disable")
        TaltaLix.OSLock = False
        Button14.BackColor = Color.LightBlue
    End Sub

    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        ' The label is cleared before Show, so text left on the WriteStation instance from an
        ' earlier showing is not displayed again.
        WriteStation.Label11.Text = ""
        WriteStation.Show()
    End Sub

    ''' <summary>
    ''' QFonts is shown without blocking, and then the label editor executable is started, so both
    ''' are up at once.
    ''' </summary>
    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        QFonts.Show()
        TaltaLix.ShellChk("c:\Program Files\Godex\QLabel-IV 1.19\EZPro.EXE", 1)
        Button18.BackColor = Color.LightBlue
    End Sub


    ''' <summary>
    ''' Like Button6, but it writes Mil = "1", sets the registry flags before enabling the filter,
    ''' adds only the SYSTEM hive exclusion and skips the folder delete.
    ''' </summary>
    Private Sub Button19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button19.Click
        My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\JallaVo\OS", "Mil", "1")
        My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\JallaVo\OS", "OpeningDisplay", "1")
        My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\JallaVo\OS", "OSLock", "1")
        My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\JallaVo\OS", "init", "1")
        TaltaLix.ShellandWaitHidden("C:\Windows\System32\fbwfmgr.exe", "/enable")
        TaltaLix.ShellandWaitHidden("C:\Windows\System32\fbwfmgr.exe", "/addexclusion C: \Windows\system32\config\SYSTEM")
        Me.Close()

    End Sub

    ''' <summary>
    ''' Sets only the init flag and leaves the filter and the other OS values as they are.
    ''' </summary>
    Private Sub Button20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button20.Click
        My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\JallaVo\OS", "init", "1")
        Button20.BackColor = Color.LightBlue
    End Sub

    Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button21.Click
        About.Test()
        Button21.BackColor = Color.LightBlue
    End Sub

    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button22.Click
        ' Writes DB = "1" as a string value under the same OS key as the other flags.
        My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\JallaVo\OS", "DB", "1")
        Button22.BackColor = Color.LightBlue
    End Sub

    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
        Button23.BackColor = Color.LightBlue
    End Sub

    Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click
        ' A single CR+LF-terminated command on ComPort1. Like the other port writes here, it reads
        ' no reply.
        TaltaLix.ComPort1.Write("^XSET,RFIDDETECT" & vbCrLf)
        Button24.BackColor = Color.LightBlue
    End Sub

    ''' <summary>
    ''' Launches the maintenance download tool through ShellChk.
    ''' </summary>
    Private Sub Button26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button26.Click
        TaltaLix.ShellChk("c:\JallaVo\Shell\Maintenance\DownLoadTool.exe", 1)
    End Sub


    Private Sub Button8_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Dim tune As Double
        ' Both combo boxes are scaled by 12 and added. For example, 2 and 3 give 24 + 36 = 60, and
        ' 1.3 and 0 give 15.6. CDbl parses using the current culture and throws on an empty or
        ' non-numeric box, so the write never happens in that case.
        tune = (CDbl(ComboBox5.Text) * 12) + (CDbl(ComboBox1.Text) * 12)

        ' The "F0" format rounds to a whole number, so 15.6 is sent as "16" in
        ' "~~INTERNALCOMMANDG1,16".
        TaltaLix.ComPort1.Write("~~INTERNALCOMMANDG1," & tune.ToString("F0") & vbCrLf)

        Button8.BackColor = Color.LightBlue
    End Sub

    ''' <summary>
    ''' Same value as Button8, with the same rounding and the same parse failure on a bad entry.
    ''' Only the command prefix differs: G0 instead of G1.
    ''' </summary>
    Private Sub Button7_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim tune As Double
        tune = (CDbl(ComboBox5.Text) * 12) + (CDbl(ComboBox1.Text) * 12)

        TaltaLix.ComPort1.Write("~~INTERNALCOMMANDG0," & tune.ToString("F0") & vbCrLf)
        Button7.BackColor = Color.LightBlue

    End Sub

    Private Sub Button12_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        ' One Write sends a whole multi-line block. Lines are separated by LF only, and the block
        ' ends with "E", an LF and then CR+LF. The two AT lines carry the text the operator reads
        ' on the printed label.
        TaltaLix.ComPort1.Write("^Q152,3,0" & vbLf & _
                           "^W102" & vbLf & _
                           "^H10" & vbLf & _
                           "^P2" & vbLf & _
                           "^S2" & vbLf & _
                           "^AT" & vbLf & _
                           "^C1" & vbLf & _
                           "^R0" & vbLf & _
                           "~Q+0" & vbLf & _
                           "^O0" & vbLf & _
                           "^D1" & vbLf & _
                           "^E29" & vbLf & _
                           "~R200" & vbLf & _
                           "^L" & vbLf & _
                           "Dy2-me-dd" & vbLf & _
                           "Th:m:s" & vbLf & _
                           "AT,560,70,24,24,5,0,0,0,MEASURE FROM EDGE OF LABEL" & vbLf & _
                           "AT,560,100,24,24,5,0,0,0,TO CUT LINE=2mm" & vbLf & _
                           "E" & vbLf & _
                        ControlChars.CrLf)

        Button12.BackColor = Color.LightBlue
    End Sub

    ''' <summary>
    ''' Same layout as Button12. It differs in the ^Q, ^R and ^E lines, adds an R line and prints a
    ''' different measuring instruction.
    ''' </summary>
    Private Sub Button27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button27.Click
        TaltaLix.ComPort1.Write("^Q152,0,0" & vbLf & _
                 "^W102" & vbLf & _
                 "^H10" & vbLf & _
                 "^P2" & vbLf & _
                 "^S2" & vbLf & _
                 "^AT" & vbLf & _
                 "^C1" & vbLf & _
                 "^R-10" & vbLf & _
                 "~Q+0" & vbLf & _
                 "^O0" & vbLf & _
                 "^D1" & vbLf & _
                 "^E30" & vbLf & _
                 "~R200" & vbLf & _
                 "^L" & vbLf & _
                 "Dy2-me-dd" & vbLf & _
                 "Th:m:s" & vbLf & _
                 "R30,32,1176,1802,2,2" & vbLf & _
                 "AT,70,70,24,24,5,0,0,0,MEASURE ABOVE THIS LINE = 3mm" & vbLf & _
                 "E" & vbLf & _
                 ControlChars.CrLf)

        Button27.BackColor = Color.LightBlue
    End Sub

    ''' <summary>
    ''' Opens a maintenance document by file association. Whether swriter.exe exists decides between
    ''' the .odt and the .cnv copy.
    ''' </summary>
    Private Sub Button28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button28.Click
        Try

            ' Only the executable is checked, not either document. A missing document or a missing
            ' association throws from Process.Start and lands in the Catch.
            If My.Computer.FileSystem.FileExists("c:\Program Files\OpenOffice.org 3\program\swriter.exe") Then
                System.Diagnostics.Process.Start("C:\JallaVo\Shell\Maintenance\Toro Premium Black.odt")
            Else
                System.Diagnostics.Process.Start("C:\JallaVo\Shell\Maintenance\Toro Premium Black.cnv")

            End If


        Catch
            MessageBox.Show("Printer Error: C:\JallaVo\Shell\Maintenance\Toro Premium Black.odt")
        End Try
        Button28.BackColor = Color.LightBlue
    End Sub

    ''' <summary>
    ''' Runs the label program if its executable exists, otherwise opens the .cnv file by
    ''' association. An exception from either branch shows the same message.
    ''' </summary>
    Private Sub Button29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button29.Click
        Try
            If My.Computer.FileSystem.FileExists("c:\Program Files\DuraSuite\DuraSuite.exe") Then
                TaltaLix.ShellChk("c:\Program Files\DuraSuite\DuraSuite.exe", 1)
            Else
                System.Diagnostics.Process.Start("C:\JallaVo\Shell\Maintenance\Toro DieCut.cnv")
            End If
        Catch
            MessageBox.Show("Printer Error: DuraSuite/LabelForge")
        End Try

        Button29.BackColor = Color.LightBlue
    End Sub

    ''' <summary>
    ''' Two separate writes go out in this order: first the CR+LF-terminated "~MDELF,Trim" line,
    ''' then the LF-separated block that starts with "^FTrim". Both name Trim.
    ''' </summary>
    Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click
        TaltaLix.ComPort1.Write("~MDELF,Trim" & vbCrLf)
        TaltaLix.ComPort1.Write("^FTrim" & vbLf & _
                 "^Q4,0,0" & vbLf & _
                 "^W100" & vbLf & _
                 "^H8" & vbLf & _
                 "^P1" & vbLf & _
                 "^S3" & vbLf & _
                 "^AT" & vbLf & _
                 "^C1" & vbLf & _
                 "^R0" & vbLf & _
                 "~Q+0" & vbLf & _
                 "^O0" & vbLf & _
                 "^D1" & vbLf & _
                 "^E30" & vbLf & _
                 "~R200" & vbLf & _
                 "^L" & vbLf & _
                 "E" & vbLf & _
                ControlChars.CrLf)
        Button25.BackColor = Color.LightBlue
    End Sub

    Private Sub Button31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button31.Click
        ' Opens Device Manager through the rundll32 devmgr.dll entry, with normal window focus.
        Shell("rundll32 devmgr.dll DeviceManager_Execute", AppWinStyle.NormalFocus)
        Button31.BackColor = Color.LightBlue
    End Sub

    Private Sub Button33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button33.Click
        ' Writes "W,9,0" on ComPort2. Unlike the W,8 and W,10 commands, there is no "W,9,1"
        ' counterpart in this class.
        TaltaLix.ComPort2.Write("W,9,0" & vbCrLf)
        Button33.BackColor = Color.LightBlue
    End Sub

    Private Sub Button30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button30.Click
        Button30.BackColor = Color.LightBlue
    End Sub

    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter

    End Sub

    Private Sub Button32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button32.Click
        ' Plays 247 Hz for 200 ms through the kernel32 Beep binding. The UI stays blocked until
        ' the tone ends.
        NtBeep(247, 200)
        Button32.BackColor = Color.LightBlue
    End Sub

    Private Sub Button35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button35.Click
        ' Button35 and Button36 are the W,10 pair on ComPort2: "1" here, "0" in Button36.
        TaltaLix.ComPort2.Write("W,10,1" & vbCrLf)
        Button35.BackColor = Color.LightBlue
    End Sub

    Private Sub Button36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button36.Click
        TaltaLix.ComPort2.Write("W,10,0" & vbCrLf)
        Button36.BackColor = Color.LightBlue
    End Sub

    Private Sub Button37_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TaltaLix.LoadSupplyXML()
        TaltaLix.sTagUID = "00000000000000000000"
        TaltaLix.SupplyDebug = True

        TagUID.Show()
    End Sub

    ''' <summary>
    ''' Display check run in four stages, each paused by modal boxes: resource strings compared per
    ''' key, printer error decoding, every listed form shown and closed, then each localized message
    ''' box.
    ''' </summary>
    Private Sub Button38_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button38.Click

        Dim rm As Object
        Dim rmEN As Object

        ' The two resource sets are loaded, so the strings from the current UI culture can be
        ' compared with the "en" set key by key.
        rm = My.Resources.ResourceManager.GetResourceSet(Globalization.CultureInfo.CurrentUICulture(), True, True)
        rmEN = My.Resources.ResourceManager.GetResourceSet(Globalization.CultureInfo.GetCultureInfoByIetfLanguageTag("en"), True, True)


        Dim enEntry As DictionaryEntry
        Dim curEntry As DictionaryEntry
        ' For each English entry, the current-culture set is searched linearly, so the work grows
        ' with the product of the two entry counts.
        For Each enEntry In rmEN
            For Each curEntry In rm


                ' Only string entries are compared; images and other resource types are passed
                ' over.
                If curEntry.Value.GetType Is GetType(String) And enEntry.Value.GetType Is GetType(String) Then

                    If curEntry.Key = enEntry.Key Then
                        ' Each box shows the key, the English value and its length, then the
                        ' current-culture value and its length. For example, a 5-character English
                        ' string against an 8-character translation shows 5 and 8, which makes
                        ' length differences visible.
                        MessageBox.Show(curEntry.Key & ":   """ & enEntry.Value.ToString & """ " & enEntry.Value.ToString.Length & "  =  """ & curEntry.Value.ToString & """" & " " & curEntry.Value.ToString.Length)
                        ' Exit For leaves only the inner loop, once the matching key is found. The
                        ' outer loop then moves on to the next English entry.
                        Exit For
                    End If
                End If
            Next
        Next

        Dim Err As String
        ' The list holds twelve codes, including the "31c" and "OffLine" forms. Each one is
        ' decoded in turn.
        For Each Err In {"01", "02", "03", "04", "05", "10", "30", "31", "31c", "32", "OffLine", "62"}
            ' ErrType is reset to "00" before every decode, so state from the previous code does
            ' not carry into the next.
            TaltaLix.ErrType = "00"
            ' Only "04", "31" and "31c" also open the PtrOff dialog. ShowDialog blocks, so the
            ' loop waits until that dialog closes.
            If Err = "04" Or Err = "31" Or Err = "31c" Then
                TaltaLix.PtrErrDecode(Err)
                PtrOff.ShowDialog()
            Else
                TaltaLix.PtrErrDecode(Err)
            End If

            MessageBox.Show("Close")
        Next



        Dim f As Form
        ' Each form is shown without blocking and held open by the "Close" message box, then
        ' closed before the next one is shown.
        For Each f In {About, LoginForm2, BatteryDrvChg, BatteryOut, CalibPtr, ChangePwd, CloseApps, CtlPanel, _
        DeleteUsr, DL9Width, Ether, ExtDS, ExtUSB, Login, LoginCtl, LoginSm, Mil, NoEther, NoSupport, Opening, _
        Persist, Pref, PrinterCustDrv, PrtList, RibbonChk, Shutdown, ShutdownBat, Supply, Training, TuneEXT, TagUID}
            MessageBox.Show(f.Name)

            If f.Name = "RibbonChk" Then
                ' Places RibbonChk in the bottom-right corner of the primary screen. For example,
                ' a 1024×768 screen and a 300×200 form give the location (724, 568).
                RibbonChk.Location = New Point(Screen.PrimaryScreen.Bounds.Width - RibbonChk.Size.Width, Screen.PrimaryScreen.Bounds.Height - RibbonChk.Size.Height)

            End If

            f.Show()

            MessageBox.Show("Close")
            f.Close()
        Next

        ' Arabic UI gets the custom dialog, with the label and the OK button centred by hand.
        ' Every other language uses the standard message box with the same text.
        If System.Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "ar" Then
            CustomMsgBox.lbMessageBox.Text = My.Resources.InvalidSy
            ' Centring is (form width − control width) / 2. For example, 400 and 301 give 49.5,
            ' which the implicit conversion to Integer rounds to even, so Left becomes 50.
            CustomMsgBox.lbMessageBox.Left = (CustomMsgBox.Size.Width - CustomMsgBox.lbMessageBox.Size.Width) / 2
            CustomMsgBox.btnOK.Left = (CustomMsgBox.Size.Width - CustomMsgBox.btnOK.Size.Width) / 2
            CustomMsgBox.ShowDialog()
        Else

            MsgBox(My.Resources.InvalidSy)


        End If
        If System.Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "ar" Then
            CustomMsgBox.lbMessageBox.Text = My.Resources.CouldNC & " My Documents\MC Tags"
            CustomMsgBox.lbMessageBox.Left = (CustomMsgBox.Size.Width - CustomMsgBox.lbMessageBox.Size.Width) / 2
            CustomMsgBox.btnOK.Left = (CustomMsgBox.Size.Width - CustomMsgBox.btnOK.Size.Width) / 2
            CustomMsgBox.ShowDialog()
        Else

            MsgBox(My.Resources.CouldNC & " My Documents\MC Tags")


        End If
        If System.Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "ar" Then
            CustomMsgBox.lbMessageBox.Text = My.Resources.CouldNC & " My Documents\My Symbols"
            CustomMsgBox.lbMessageBox.Left = (CustomMsgBox.Size.Width - CustomMsgBox.lbMessageBox.Size.Width) / 2
            CustomMsgBox.btnOK.Left = (CustomMsgBox.Size.Width - CustomMsgBox.btnOK.Size.Width) / 2
            CustomMsgBox.ShowDialog()
        Else

            MsgBox(My.Resources.CouldNC & " My Documents\My Symbols")


        End If
        If System.Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "ar" Then
            CustomMsgBox.lbMessageBox.Text = My.Resources.CouldNC & "My Documents\My Templates"
            CustomMsgBox.lbMessageBox.Left = (CustomMsgBox.Size.Width - CustomMsgBox.lbMessageBox.Size.Width) / 2
            CustomMsgBox.btnOK.Left = (CustomMsgBox.Size.Width - CustomMsgBox.btnOK.Size.Width) / 2
            CustomMsgBox.ShowDialog()
        Else

            MsgBox(My.Resources.CouldNC & " My Documents\My Templates")


        End If
        If System.Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "ar" Then
            CustomMsgBox.lbMessageBox.Text = My.Resources.NoFi & " SupplyDLL"
            CustomMsgBox.lbMessageBox.Left = (CustomMsgBox.Size.Width - CustomMsgBox.lbMessageBox.Size.Width) / 2
            CustomMsgBox.btnOK.Left = (CustomMsgBox.Size.Width - CustomMsgBox.btnOK.Size.Width) / 2
            CustomMsgBox.ShowDialog()
        Else

            MsgBox(My.Resources.NoFi & " upplyDLL")


        End If


        If System.Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "ar" Then
            CustomMsgBox.lbMessageBox.Text = My.Resources.CouldNSP & " ProcessPath Arg"
            CustomMsgBox.lbMessageBox.Left = (CustomMsgBox.Size.Width - CustomMsgBox.lbMessageBox.Size.Width) / 2
            ' The title set here stays on the CustomMsgBox instance, so the later Arabic blocks
            ' that set no title, such as the DefaultEx one, still show ErrorEr.
            CustomMsgBox.Text = My.Resources.ErrorEr
            CustomMsgBox.btnOK.Left = (CustomMsgBox.Size.Width - CustomMsgBox.btnOK.Size.Width) / 2
            CustomMsgBox.ShowDialog()
        Else

            MessageBox.Show(My.Resources.CouldNSP & " ProcessPath Arg", " " & My.Resources.ErrorEr)


        End If
        If System.Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "ar" Then
            CustomMsgBox.lbMessageBox.Text = My.Resources.CouldNSP & " ProcessPath Arg"
            CustomMsgBox.lbMessageBox.Left = (CustomMsgBox.Size.Width - CustomMsgBox.lbMessageBox.Size.Width) / 2
            CustomMsgBox.Text = My.Resources.ErrorEr
            CustomMsgBox.btnOK.Left = (CustomMsgBox.Size.Width - CustomMsgBox.btnOK.Size.Width) / 2
            CustomMsgBox.ShowDialog()
        Else

            MessageBox.Show(My.Resources.CouldNSP & " ProcessPath Arg", " " & My.Resources.ErrorEr)


        End If
        If System.Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "ar" Then
            CustomMsgBox.lbMessageBox.Text = My.Resources.CouldNSP & " ProcessPath "
            CustomMsgBox.lbMessageBox.Left = (CustomMsgBox.Size.Width - CustomMsgBox.lbMessageBox.Size.Width) / 2
            CustomMsgBox.Text = My.Resources.ErrorEr
            CustomMsgBox.btnOK.Left = (CustomMsgBox.Size.Width - CustomMsgBox.btnOK.Size.Width) / 2
            CustomMsgBox.ShowDialog()
        Else

            MessageBox.Show(My.Resources.CouldNSP & " ProcessPath", " " & My.Resources.ErrorEr)


        End If


        If System.Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "ar" Then
            CustomMsgBox.lbMessageBox.Text = My.Resources.DefaultEx
            CustomMsgBox.lbMessageBox.Left = (CustomMsgBox.Size.Width - CustomMsgBox.lbMessageBox.Size.Width) / 2
            CustomMsgBox.btnOK.Left = (CustomMsgBox.Size.Width - CustomMsgBox.btnOK.Size.Width) / 2
            CustomMsgBox.ShowDialog()
        Else

            MsgBox(My.Resources.DefaultEx)


        End If

        If System.Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "ar" Then
            CustomMsgBox.lbMessageBox.Text = My.Resources.File & " locateFile.FileName "
            CustomMsgBox.lbMessageBox.Left = (CustomMsgBox.Size.Width - CustomMsgBox.lbMessageBox.Size.Width) / 2
            CustomMsgBox.Text = My.Resources.ErrorEr
            CustomMsgBox.btnOK.Left = (CustomMsgBox.Size.Width - CustomMsgBox.btnOK.Size.Width) / 2
            CustomMsgBox.ShowDialog()
        Else

            MessageBox.Show(My.Resources.File & " locateFile.FileName " & My.Resources.ErrorEr)


        End If

    End Sub

    ''' <summary>
    ''' Opens the long-print maintenance file by association. If the file or its association is
    ''' missing, the failure shows a message instead of propagating.
    ''' </summary>
    Private Sub Button37_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button37.Click
        Try
            System.Diagnostics.Process.Start("C:\JallaVo\Shell\Maintenance\Toro Long Print.cnv")

        Catch
            MessageBox.Show("Printer Error: C:\JallaVo\Shell\Maintenance\Toro Long Print.cnv")
        End Try
        Button37.BackColor = Color.LightBlue
    End Sub
End Class
