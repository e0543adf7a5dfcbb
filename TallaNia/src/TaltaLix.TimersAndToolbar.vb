' This partial form class keeps the desktop toolbar in step with its battery, serial and printer
' devices. At load it opens COM1 and COM2, reads login and lock settings from the registry, and
' arms one-shot timers. Those timers send newline-terminated text commands over the ports, pausing
' 200 ms between commands. BatDisplay turns battery codes into the icon, tooltip and battery
' state, and on low readings arms Timer7 to re-query supply. Every caught exception is logged
' through Display as a short "T ..." tag and is not re-raised. Most toolbar and menu handlers
' launch programs or folders through ShellChk, and ProgPath looks up program names in
' SupportAutoLaunch.
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Management
Imports System.Timers
Imports System.Globalization

Partial Public Class TaltaLix
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles only the codes "b0" to "b5"; any other string matches no Case and changes nothing.
    ''' BatteryLowDone acts as a latch: the first of "b3", "b2" or "b1" sets it to 1 (outside Boot
    ''' and DL9), and only "b0" sets it back to 0. For example, with b4, b3, b2, the b3 reading
    ''' closes the forms and arms Timer7, while b2 only updates the icon because the latch is
    ''' already set.
    ''' </summary>
    Sub BatDisplay(ByVal str As String)

        Try
            Select Case str
                Case "b0"
                    Bat.Visible = False
                    Bat.ToolTipText = "Plug"
                    BatteryIn = False
                    setBatteryState(0)
                    ' This runs only after a low reading has set the latch. It clears the latch so
                    ' the next low reading repeats the close-and-retry, closes BatteryOut along
                    ' with the supply and printer forms, and arms Timer7 to resend the supply
                    ' queries on COM1.
                    If BatteryLowDone = 1 And Not DL9 Then
                        BatteryLowDone = 0
                        ClosedSIDecode = True
                        NoSupport.Close()
                        PrtList.Close()
                        Supply.Close()
                        BatteryOut.Close()
                        Timer7.Enabled = True
                    End If
                Case "b5"
                    Bat.Image = My.Resources.b100.ToBitmap
                    Bat.Visible = True
                    Bat.ToolTipText = My.Resources.SupPercent100
                    BatteryIn = True
                    ' BatteryIn was set True on the line above, so the test depends on the warning
                    ' flags and BatDisabled. ShowDialog blocks here until the warning is closed,
                    ' so setBatteryState runs only after that.
                    If BatteryIn And (getShockWarning() Or BatDontUse = "1") And BatDisabled = 0 Then
                        ShockWarning.ShowDialog()
                    End If
                    setBatteryState(0)

                Case "b4"
                    Bat.Image = My.Resources.b75.ToBitmap
                    Bat.Visible = True
                    Bat.ToolTipText = My.Resources.SupPercent75
                    BatteryIn = True
                    If BatteryIn And (getShockWarning() Or BatDontUse = "1") And BatDisabled = 0 Then
                        ShockWarning.ShowDialog()
                    End If
                    setBatteryState(0)
                Case "b3"
                    Bat.Image = My.Resources.b50.ToBitmap
                    Bat.Visible = True
                    Bat.ToolTipText = My.Resources.SupPercent50
                    BatteryIn = True
                    If BatteryIn And (getShockWarning() Or BatDontUse = "1") And BatDisabled = 0 Then
                        ShockWarning.ShowDialog()
                    End If
                    ' Levels 50% and below report battery state 1, and higher levels report 0.
                    setBatteryState(1)
                    ' The Boot check means a low reading during start-up does not close forms or
                    ' set the latch, so the first low reading after boot still triggers it.
                    If BatteryLowDone = 0 And Boot = False And Not DL9 Then
                        BatteryLowDone = 1
                        NoSupport.Close()
                        PrtList.Close()
                        Supply.Close()
                        ClosedSIDecode = True
                        Timer7.Enabled = True
                    End If
                Case "b2"
                    Bat.Image = My.Resources.b25.ToBitmap
                    Bat.Visible = True
                    Bat.ToolTipText = My.Resources.SupPercent25
                    BatteryIn = True
                    If BatteryIn And (getShockWarning() Or BatDontUse = "1") And BatDisabled = 0 Then
                        ShockWarning.ShowDialog()
                    End If

                    setBatteryState(1)
                    If BatteryLowDone = 0 And Boot = False And Not DL9 Then
                        BatteryLowDone = 1
                        NoSupport.Close()
                        PrtList.Close()
                        Supply.Close()
                        ClosedSIDecode = True
                        Timer7.Enabled = True
                    End If
                Case "b1"
                    Bat.Image = My.Resources.PlugIn.ToBitmap
                    Bat.Visible = True
                    Bat.ToolTipText = My.Resources.ChargeBat
                    BatteryIn = True
                    ' Only "b1" docks and shows BatteryOut, and it does so before the
                    ' shock-warning check. The form stays open until a "b0" reading with the latch
                    ' set closes it.
                    BatteryOut.Location = New System.Drawing.Point(0, 536)
                    BatteryOut.Show()
                    If BatteryIn And (getShockWarning() Or BatDontUse = "1") And BatDisabled = 0 Then
                        ShockWarning.ShowDialog()
                    End If
                    setBatteryState(1)
                    If BatteryLowDone = 0 And Boot = False And Not DL9 Then
                        BatteryLowDone = 1
                        NoSupport.Close()
                        PrtList.Close()
                        Supply.Close()
                        ClosedSIDecode = True
                        Timer7.Enabled = True
                    End If
            End Select
        Catch
            ' An exception from any form call above is logged with this tag, and the remaining
            ' steps of that Case are skipped.
            Display("T Bat%")
        End Try
    End Sub

    ''' <summary>
    ''' The argument is ignored, and the call blocks until the ShutdownBat dialog closes.
    ''' </summary>
    Sub ShutOffBat(ByVal str As String)
        ShutdownBat.ShowDialog()
    End Sub

    ''' <summary>
    ''' Both toolbar tooltips keep the error text after the dialog closes, so it can still be read
    ''' later.
    ''' </summary>
    Sub DispErr(ByVal str As String)
        ToolStripButton1.ToolTipText = str
        ToolStripButton3.ToolTipText = str
        PtrOff.Label1.Text = str
        Try
            PtrOff.ShowDialog()
        Catch
            Display("T DispErr")
        End Try
    End Sub

    ''' <summary>
    ''' Writes to the debug list with the newest entry at index 0. When DebugHex is set, the hex
    ''' line is inserted first and the text second, so the text ends up directly above its hex line.
    ''' For example, "AB" gives Asc 65 and 66, which become "41" and "42", so B is " 41 42" with a
    ''' leading space.
    ''' </summary>
    Public Sub Display(ByVal Buffer As String)
        Dim I As Long
        Dim C As String
        Dim B As String


        B = ""
        For I = 1 To Buffer.Length
            C = Hex(Asc(Mid(Buffer, I, 1)))
            ' Pads single-digit hex values, so a tab character (Asc 9) shows as "09" and every
            ' byte takes two digits.
            If C.Length = 1 Then
                C = "0" & C
            End If
            B = B & Space(1) & C
        Next I
        If DebugHex Then
            Debug.ListBox1.Items.Insert(0, B)
        End If
        Debug.ListBox1.Items.Insert(0, Buffer)

    End Sub

    ''' <summary>
    ''' Buffer is ignored, and the label shows the current Cnt1 value.
    ''' </summary>
    Sub DisplayCnt(ByVal Buffer As String)
        Testing.Label1.Text = Cnt1.ToString
    End Sub

    Private Sub GoToSleep(ByVal Buffer As String)
        ' The sleep command goes out only if COM2 is open, but Login is closed either way.
        If (ComPort2.IsOpen) Then
            ComPort2.Write("s" + vbCrLf)
        End If
        Login.Close()
    End Sub

    ''' <summary>
    ''' Start-up: full screen width, the two serial ports, the login menus from the registry, then
    ''' the init (Timer3), printer (Timer4) and auto-launch (Timer12) timers.
    ''' </summary>
    Private Sub TaltaLix_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        SetScreenSize()
        ComPort1.PortName = "COM1"
        ComPort2.PortName = "COM2"
        ' Each port is opened in its own Try, so if one fails the failure is logged and the other
        ' is still opened. Later ticks rely on IsOpen checks or Catch blocks when a port stayed
        ' closed.
        For Each port As System.IO.Ports.SerialPort In {ComPort1, ComPort2}
            Try
                port.Open()
            Catch
                Display("T " & port.PortName & " Open")
            End Try
        Next
        ' OSLock is True only when the value is exactly "1". A missing value comes back as
        ' Nothing, which VB compares as an empty string, so the result is False.
        OSLock = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\JallaVo\OS", "OSLock", Nothing) = "1"
        ' Any value under the Password key counts as a configured user. The three login-related
        ' menu items are shown only when at least one exists.
        Dim users As Boolean = My.Computer.Registry.LocalMachine.OpenSubKey("Software\JallaVo\Password").ValueCount > 0
        EnableLoginToolStripMenuItem.Visible = users
        ToolStripMenuItem3.Visible = users
        ToolStripMenuItem4.Visible = users
        ' Only "1" shows the disable caption and the lock item. That matches the toggle in
        ' EnableLoginToolStripMenuItem_Click, which treats anything but "0" as enabled.
        If My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\JallaVo\OS", "EnableLogin", Nothing) = "1" Then
            EnableLoginToolStripMenuItem.Text = My.Resources.DisableSt
            LockStationToolStripMenuItem.Visible = True
        End If
        ' Setting ClosedSIDecode here makes Timer4's first tick send the COM1 status and supply
        ' queries.
        ClosedSIDecode = True
        Timer3.Enabled = True
        Timer4.Enabled = True
        ' CStr(Nothing) gives "", so Timer12 stays off when AutoLaunch is missing or empty.
        Timer12.Enabled = CStr(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\JallaVo\OS", "AutoLaunch", Nothing)) <> ""
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick


        ' DispHour is the format string for the clock button text, and Timer2 sets the long-date
        ' tooltip.
        ToolStripButton6.Text = DateTime.Now.ToString(DispHour)

    End Sub

    Private Sub Timer2_Tick_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' Repeats each interval: it refreshes free drive space, polls the screen saver only while
        ' it is active, and updates the date tooltip.
        GetSpaceInDrives()
        If ScreenSaverActive Then ScreenSaverStatus()
        ToolStripButton6.ToolTipText = DateTime.Now.ToString("D")
    End Sub

    Private Sub Timer3_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        ' Disabling the timer first makes the tick a one-shot. The 200 ms sleeps run on the UI
        ' thread, so the form does not respond for about two seconds while both sequences go out.
        Timer3.Enabled = False
        Try

            Display("Timer3 Init Ptr")
            Try
                ' Each port has its own Try, so a COM2 failure is logged and the COM1 sequence
                ' still runs.
                If ComPort2.IsOpen Then
                    ComPort2.Write("R,8" + vbCrLf)
                    Thread.Sleep(200)
                    ComPort2.Write("R,9" + vbCrLf)
                    Thread.Sleep(200)
                    ComPort2.Write("R,10" + vbCrLf)
                    Thread.Sleep(200)
                    ComPort2.Write("b" + vbCrLf)
                    Thread.Sleep(200)
                    ComPort2.Write("b" + vbCrLf)
                End If
            Catch
                Display("T COM2")
            End Try


            Try
                If ComPort1.IsOpen Then
                    ComPort1.Write("~S,STATUSREQ" + vbCrLf)
                    Thread.Sleep(200)
                    ' UIDEnable chooses the tag query sent before RFIDREQ. Timer4, Timer7 and
                    ' Timer8 repeat the same branch, so a change to one should be made in all
                    ' four.
                    If UIDEnable Then
                        ComPort1.Write("~S,RFIDUID" + vbCrLf)
                        Thread.Sleep(200)
                    Else
                        ComPort1.Write("SIRD" + vbCrLf)
                        Thread.Sleep(200)
                    End If
                    ComPort1.Write("~S,RFIDREQ" + vbCrLf)
                    Thread.Sleep(200)
                    ComPort1.Write("^XSET,USBETHERNET,0" + vbCrLf)
                End If
            Catch
                Display("T COM1")
            End Try
            ' The lock batch file runs hidden, and only after both port sequences, inside the
            ' outer Try.
            If OSLock Then ShellandWaitHidden("C:\JallaVo\Shell\OSLock.bat", "")

        Catch
            Display("T Init Ptr")
        End Try
    End Sub

    Private Sub Timer4_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer4.Tick

        Try

            Display("Timer4 Ptr Enum")
            ' The timer is disabled after the log line, so the tick runs once. If PtrChange or an
            ' earlier step throws, the outer Catch still follows it with the RS232 block.
            Timer4.Enabled = False
            PtrChange()
            DefPtrName = DefaultPrinterName()
            PtrSetUp(DefPtrName)
            PtrIconOn(PrinterStatus(DefaultPrinterName()))
            Display("T4: Close-" & ClosedSIDecode & " DL9-" & DL9 & "PtrChg-" & PtrChg)
            ' PtrChg is cleared only on the DL9 path. Without DL9 it stays True and this block is
            ' skipped.
            If PtrChg And DL9 Then
                PtrChg = False
                If USBOnLine Then
                    ClearPrinterList()
                    Printers()
                    LoadPtrForm()
                    LoadRibPic(SI_ribbon_name)
                    PrtList.ShowDialog()
                Else
                    PtrErrDecode("OffLine")
                End If
            End If
        Catch
            Display("T Enum Ptr USB")
        End Try

        Try
            ' ClosedSIDecode is read here but not cleared, so every Timer4 tick repeats this
            ' sequence while it remains True. If COM1 is closed, Write throws and the Catch logs
            ' "T Enum Ptr RS232".
            If ClosedSIDecode = True Then
                Thread.Sleep(200)
                ComPort1.Write("~S,STATUSREQ" + vbCrLf)
                Thread.Sleep(200)
                ComPort1.Write("~S,STATUSREQ" + vbCrLf)
                Thread.Sleep(200)
                If UIDEnable Then
                    ComPort1.Write("~S,RFIDUID" + vbCrLf)
                    Thread.Sleep(200)
                Else
                    ComPort1.Write("SIRD" + vbCrLf)
                    Thread.Sleep(200)
                End If
                ComPort1.Write("~S,RFIDREQ" + vbCrLf)
                Thread.Sleep(200)
            End If
        Catch
            Display("T Enum Ptr RS232")
        End Try


    End Sub

    Private Sub Timer5_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer5.Tick
        ' Works as a wake-up pass: it reopens each closed port and discards any stale buffered
        ' data. The COM2 wake sequence is sent only when both ports are open.
        Timer5.Enabled = False
        Try
            Display("Timer5 WakeUp")
            If Not ComPort1.IsOpen Then

                Try
                    ComPort1.Open()
                    PtrCmd.Label1.Text = "Godex COM1 open"
                    ComPort1.DiscardInBuffer()
                    ComPort1.DiscardOutBuffer()
                Catch
                    Display("T COM1 Wake")
                End Try
            End If
            If Not ComPort2.IsOpen Then


                Try
                    ComPort2.Open()
                    PtrCmd.Label2.Text = "PCB COM2 open"
                    ComPort2.DiscardInBuffer()
                    ComPort2.DiscardOutBuffer()
                Catch
                    Display("T COM2 Wake")
                End Try
            End If

            If ComPort1.IsOpen And ComPort2.IsOpen Then

                ' Setting ClosedSIDecode again makes the next Timer4 tick resend the COM1 status
                ' and supply queries after the wake.
                ClosedSIDecode = True
                ComPort1.DiscardInBuffer()
                ComPort1.DiscardOutBuffer()

                ComPort2.DiscardInBuffer()
                ComPort2.DiscardOutBuffer()


                Thread.Sleep(200)

                ComPort2.Write("c" + vbCrLf)
                Thread.Sleep(200)
                ComPort2.Write("c" + vbCrLf)
                Thread.Sleep(200)
                ComPort2.Write("S" + vbCrLf)
                Thread.Sleep(200)
                ComPort2.Write("b" + vbCrLf)
                Thread.Sleep(200)
                ComPort2.Write("b" + vbCrLf)
            End If
        Catch
            Display("T WakeUp")
        End Try
    End Sub

    Private Sub Timer6_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer6.Tick
        ' A one-shot tick that sends a single status request on COM1.
        Display("Timer6 not used")
        Timer6.Enabled = False
        ComPort1.Write("~S,STATUSREQ" + vbCrLf)
    End Sub

    Private Sub Timer7_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer7.Tick
        ' Armed by BatDisplay on low or removed battery. It resends the tag query and then RFIDREQ
        ' once.
        Try
            Display("Timer7 supply retry")
            Timer7.Enabled = False
            Thread.Sleep(200)
            If UIDEnable Then
                ComPort1.Write("~S,RFIDUID" + vbCrLf)
                Thread.Sleep(200)
            Else
                ComPort1.Write("SIRD" + vbCrLf)
                Thread.Sleep(200)
            End If
            ComPort1.Write("~S,RFIDREQ" + vbCrLf)
        Catch
            Display("T SI Retry")
        End Try
    End Sub

    Private Sub Timer8_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer8.Tick
        Try
            Timer8.Enabled = False
            ' Sends the queries only while Locked is 0; otherwise the tick just disables itself.
            If Locked = 0 Then

                Display("Timer8 Ptr closed")
                ComPort1.Write("~S,STATUSREQ" + vbCrLf)
                Thread.Sleep(200)
                ComPort1.Write("~S,STATUSREQ" + vbCrLf)
                Thread.Sleep(200)
                If UIDEnable Then
                    ComPort1.Write("~S,RFIDUID" + vbCrLf)
                    ' This pause is 400 ms, twice the usual gap, before RFIDREQ is sent.
                    Thread.Sleep(400)
                Else
                    ComPort1.Write("SIRD" + vbCrLf)
                    Thread.Sleep(400)
                End If
                ComPort1.Write("~S,RFIDREQ" + vbCrLf)
                Thread.Sleep(200)
                ' After the queries, it posts MessageS2QT with wParam 2 to all top-level windows.
                ' PostMessage returns without waiting for any of them to handle it.
                PostMessage(HWND_BROADCAST, MessageS2QT, 2, 0)
            End If
        Catch
            Display("T Ptr Close")
        End Try
    End Sub

    Private Sub Timer9_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer9.Tick
        Try
            Display("Timer9 disable Ethernet")
            Timer9.Enabled = False
            ' Sends the same Ethernet-off command that ends Timer3's COM1 sequence.
            ComPort1.Write("^XSET,USBETHERNET,0" + vbCrLf)
        Catch
            Display("T Disable Ehternet")
        End Try
    End Sub

    Private Sub Timer10_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer10.Tick
        Try
            Display("Timer10 supply retry")
            Timer10.Enabled = False
            Thread.Sleep(200)
            ' Resends only RFIDREQ, without the tag query that Timer7 sends first.
            ComPort1.Write("~S,RFIDREQ" + vbCrLf)
        Catch
            Display("T RFID Retry")
        End Try
    End Sub

    Private Sub Timer11_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer11.Tick
        ' A one-shot that closes RibbonChk once the timer's interval has passed.
        Timer11.Enabled = False
        RibbonChk.Close()
    End Sub

    Public Sub LaunchBarcodeApp(ByVal Prog As String)
        If Prog = "LabelForge" Then
            If UIDEnable Then
                ' VB's Or does not short-circuit, so LookUpUID runs even when DL9 is True.
                If LookUpUID() = False Or DL9 = True Then
                    LoadSupplyXML()
                    TagUID.ShowDialog()

                End If
            Else
                If DL9 Then
                    DL9Width.ShowDialog()
                End If
            End If
        End If
        ' The program is launched whatever the result of the dialog above. An unknown Prog gives
        ' an empty path from ProgPath.
        ShellChk(ProgPath(Prog), 1)
    End Sub

    Private Sub ToolStrip1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStrip1.MouseEnter
        ' Turning TopMost on and then off brings the form to the front without keeping it above
        ' other windows.
        Me.Focus()
        TopMost = True
        TopMost = False
    End Sub

    Private Sub ToolStrip1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStrip1.MouseLeave
        ' The form is not sent back while the Temp or App drop-down is pressed, so an open menu
        ' stays visible.
        If Temp.Pressed = False And App.Pressed = False Then Me.SendToBack()
    End Sub

    ''' <summary>
    ''' Each SupportAutoLaunch entry has the form "name,path", and the first entry whose name
    ''' matches exactly wins. For example, "Calc,C:\x\calc.exe" returns "C:\x\calc.exe" for "Calc".
    ''' Split cuts at every comma, so only the text before a second comma is returned. A matching
    ''' entry with no comma makes strArray(1) throw. Returns "" when nothing matches.
    ''' </summary>
    Function ProgPath(ByVal ToolTip As String) As String

        For Each Tmp In SupportAutoLaunch
            ' strArray is a field declared outside this method, not a local, so each call
            ' overwrites it.
            strArray = Split(Tmp, ",")
            If ToolTip = strArray(0) Then
                ProgPath = strArray(1)
                Exit Function
            End If
        Next
        ProgPath = ""
    End Function

    Private Sub GPTool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ILS.Click
        ' The tooltip text is the lookup key, so it must match an entry name in SupportAutoLaunch.
        ShellChk(ProgPath(ILS.ToolTipText), 1)
    End Sub

    Private Sub InchLabelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InchLabelToolStripMenuItem.Click
        ShellChk("explorer.exe /e, ::{450d8fba-ad25-11d0-98a8-0800361b1103}\DLP Templates and Symbols\0.5 Inch", 1)
    End Sub

    Private Sub InchLabelToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InchLabelToolStripMenuItem1.Click
        ShellChk("explorer.exe /e, ::{450d8fba-ad25-11d0-98a8-0800361b1103}\DLP Templates and Symbols\1 Inch", 1)
    End Sub

    Private Sub InchLabelToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InchLabelToolStripMenuItem2.Click
        ShellChk("explorer.exe /e, ::{450d8fba-ad25-11d0-98a8-0800361b1103}\DLP Templates and Symbols\2 Inch", 1)
    End Sub

    Private Sub InchLabelToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InchLabelToolStripMenuItem3.Click
        ShellChk("explorer.exe /e, ::{450d8fba-ad25-11d0-98a8-0800361b1103}\DLP Templates and Symbols\3 Inch", 1)
    End Sub

    Private Sub InchLabelToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InchLabelToolStripMenuItem4.Click
        ' DL9 switches to a separate template folder tree. The subfolder names differ between the
        ' trees and must match the folders on disk exactly.
        If DL9 Then
            ShellChk("explorer.exe /e, ::{450d8fba-ad25-11d0-98a8-0800361b1103}\DL9000 Templates and Symbols\4 Inch", 1)
        Else
            ShellChk("explorer.exe /e, ::{450d8fba-ad25-11d0-98a8-0800361b1103}\DLP Templates and Symbols\4 Inch", 1)
        End If
    End Sub

    Private Sub InchLabelToolStripMenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InchLabelToolStripMenuItem5.Click
        ShellChk("explorer.exe /e, ::{450d8fba-ad25-11d0-98a8-0800361b1103}\DLP Templates and Symbols\5S Examples", 1)
    End Sub

    Private Sub BlankNoTextToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BlankNoTextToolStripMenuItem.Click
        If DL9 Then
            ShellChk("explorer.exe /e, ::{450d8fba-ad25-11d0-98a8-0800361b1103}\DL9000 Templates and Symbols\Blank - With Textboxes", 1)
        Else
            ShellChk("explorer.exe /e, ::{450d8fba-ad25-11d0-98a8-0800361b1103}\DLP Templates and Symbols\Blank - With Textbox", 1)
        End If
    End Sub

    Private Sub BlankTextToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BlankTextToolStripMenuItem.Click
        If DL9 Then
            ShellChk("explorer.exe /e, ::{450d8fba-ad25-11d0-98a8-0800361b1103}\DL9000 Templates and Symbols\Blank - No textboxes", 1)
        Else
            ShellChk("explorer.exe /e, ::{450d8fba-ad25-11d0-98a8-0800361b1103}\DLP Templates and Symbols\Blank - No textboxes", 1)
        End If
    End Sub

    Private Sub MyTempletsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyTempletsToolStripMenuItem.Click
        ShellChk("explorer.exe /e, ::{450d8fba-ad25-11d0-98a8-0800361b1103}\My Templates", 1)
    End Sub

    Private Sub ILSToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ILSToolStripMenuItem.Click
        ' The menu text is the lookup key, so changing or translating the caption changes which
        ' entry is found.
        ShellChk(ProgPath(ILSToolStripMenuItem.Text), 1)
    End Sub

    Private Sub WriterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WriterToolStripMenuItem.Click
        ShellChk(ProgPath(WriterToolStripMenuItem.Text), 1)
    End Sub

    Private Sub CalcToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalcToolStripMenuItem.Click
        ' Uses the version 3 program path when that install folder exists, and falls back to the
        ' 2.3 path otherwise.
        If (Not My.Computer.FileSystem.DirectoryExists("c:\Program Files\OpenOffice.org 3\")) Then
            ShellChk("c:\Program Files\OpenOffice.org 2.3\program\scalc.exe", 1)
        Else
            ShellChk("c:\Program Files\OpenOffice.org 3\program\scalc.exe", 1)
        End If
    End Sub

    Private Sub PrinterControlToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShellChk("explorer.exe ,::{2227A280-3AEA-1069-A2DE-08002B30309D}", 1)
    End Sub

    Private Sub ControlPanelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShellChk("control.exe", 1)
    End Sub

    Private Sub Shutdown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Shutdown.Click
        My.Forms.Shutdown.ShowDialog()
    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        ' Opens the Windows date and time control panel applet through rundll32.
        ShellChk("rundll32.exe shell32.dll,Control_RunDLL timedate.cpl", 1)
    End Sub

    Private Sub Bat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bat.Click

    End Sub

    Private Sub Calculator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Calculator.Click
        ShellChk("calc.exe", 1)
    End Sub

    Private Sub Symbols_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Symbols.Click
        ShellChk("explorer.exe /e, " & SupportSymbolsPath, 1)
    End Sub

    Private Sub MyComputerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShellChk("explorer.exe /n, /e,::{20D04FE0-3AEA-1069-A2D8-08002B30309D}", 1)
    End Sub

    Private Sub ToolStripMenuItem1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        ShellChk("c:\JallaVo\Shell\BarCode.exe", 1)
    End Sub

    Private Sub ToolStrip1_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)

    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        ShellChk("explorer.exe /e, ::{450d8fba-ad25-11d0-98a8-0800361b1103}", 1)
    End Sub

    Private Sub GPAnimate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GPAnimate.Click
        Dim LabelFont As Font
        ' The About layout depends on whether IntSDDrv & SupportPic exists. If it is missing,
        ' resource bullet texts are shown along with the free-memory label. If it exists, it
        ' becomes the background image and the three labels move to x=520 at y 38, 54 and 70, 16
        ' px apart. The form is a default instance, so these settings carry over to later
        ' openings.
        If Not My.Computer.FileSystem.FileExists(IntSDDrv & SupportPic) Then
            About.BulletP1.Text = My.Resources.AboutBP1Text
            About.BulletP2.Text = My.Resources.AboutBP2Text
            About.BulletP3.Text = My.Resources.AboutBP3Text
            About.FreeMM.Text = My.Resources.AboutFreeText
            About.FreeMM.Visible = True
        End If
        If My.Computer.FileSystem.FileExists(IntSDDrv & SupportPic) Then
            LabelFont = New Font("Arial", 10)
            About.Label1.Font = LabelFont
            About.Label5.Font = LabelFont
            About.Label3.Font = LabelFont
            ' A Bitmap created from a file path keeps that file locked until the bitmap is
            ' disposed.
            About.BackgroundImage = New Bitmap(IntSDDrv & SupportPic)
            About.Label1.Left = 520
            About.Label1.Top = 38
            About.Label5.Left = 520
            About.Label5.Top = 54
            About.Label3.Left = 520
            About.Label3.Top = 70
            About.FreeMM.Visible = False

        End If
        ' An Arabic UI culture uses the Arabic info image, and every other language uses the
        ' default image.
        If System.Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "ar" Then

            About.PictureBox1.Image = My.Resources.info_screen_no_text_arabic
        Else
            About.PictureBox1.Image = My.Resources.info_screen_no_text
        End If
        About.ShowDialog()
    End Sub

    Private Sub ToolStripButtonDDrv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonDDrv.Click
        ' The D and E buttons act only when their drive flags equal 1; C always opens.
        If DrvD = 1 Then ShellChk("explorer.exe /e, D:\", 1)
    End Sub

    Private Sub ToolStripButtonCDrv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonCDrv.Click
        ShellChk("explorer.exe /e, C:\", 1)
    End Sub

    Private Sub ToolStripButtonEDrv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonEDrv.Click
        If DrvE = 1 Then
            ShellChk("explorer.exe /e, E:\", 1)
        End If
    End Sub

    Private Sub ToolStripButtonFDrv_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        ShellChk("explorer.exe /e, ::{450d8fba-ad25-11d0-98a8-0800361b1103}\My Symbols", 1)
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PrinterChange = 0
        IconChange = 0
        If PrinterError Then
            PtrOff.ShowDialog()
        Else
            ClearPrinterList()

            Printers()
            LoadSupply(SI)
            LoadPtrForm()
            PrtList.ShowDialog()
        End If

    End Sub

    Private Sub EnableLoginToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnableLoginToolStripMenuItem.Click
        ' Only an exact "0" counts as disabled. A missing value compares as empty, so the first
        ' click writes "0" and shows the enable caption.
        If My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\JallaVo\OS", "EnableLogin", Nothing) = "0" Then
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\JallaVo\OS", "EnableLogin", "1")
            EnableLoginToolStripMenuItem.Text = My.Resources.DisableSt
            LockStationToolStripMenuItem.Visible = True
        Else
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\JallaVo\OS", "EnableLogin", "0")
            EnableLoginToolStripMenuItem.Text = My.Resources.EnableSt
            LockStationToolStripMenuItem.Visible = False
        End If
    End Sub

    Private Sub AddUserToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddUserToolStripMenuItem.Click
        Dim Rtn As Long

        ' The Password key is opened writable, and its value count tells whether any user exists
        ' yet.
        Rtn = My.Computer.Registry.LocalMachine.OpenSubKey("Software\JallaVo\Password", True).ValueCount
        If Rtn > 0 Then
            LoginForm2.Button1.Text = My.Resources.AddUsr
            ' If users already exist, LoginSm must return OK before the add-user form opens. If
            ' there are none, the form opens directly with the enable caption to create the first
            ' user.
            If LoginSm.ShowDialog = Windows.Forms.DialogResult.OK Then LoginForm2.ShowDialog()
        Else
            LoginForm2.Button1.Text = My.Resources.EnableL
            LoginForm2.ShowDialog()
        End If
    End Sub

End Class
