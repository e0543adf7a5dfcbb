' Handles the main form's menu and toolbar clicks, mostly by launching external programs or folder
' views through ShellChk, or by choosing among printer and supply dialogs from shared state such
' as DL9, SupplyError, ErrType and USBOnLine. Several administrative actions first show LoginSm,
' or Persist when PersistOn is False, before doing their work. The nested ExitSystem class enables
' the shutdown privilege on the process token and then calls ExitWindowsEx, using the sequential
' interop structures declared beside it. Power-status enums and a structure mirror the native
' battery report, and CompLetterInteger orders path-like strings by a leading number in their last
' segment.
Partial Public Class TaltaLix
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ends the Windows session in two steps: CloseWindows first calls AdjustToken so the process
    ''' may shut down, then calls ExitWindowsEx with the force flag added.
    ''' </summary>
    Public Class ExitSystem

        ''' <summary>
        ''' OR-ed into every request by CloseWindows, so a reboot, shutdown or log-off never waits
        ''' for other programs to agree.
        ''' </summary>
        Private Const EWX_FORCE As Integer = 4
        Private Const SE_PRIVILEGE_ENABLED As Integer = 2
        Private Const TOKEN_ADJUST_PRIVILEGES As Integer = &H20
        Private Const TOKEN_QUERY As Integer = &H8
        Private Declare Function OpenProcessToken Lib "advapi32.dll" (ByVal ProcessHandle As IntPtr, ByVal DesiredAccess As Integer, ByRef TokenHandle As IntPtr) As Integer
        Private Declare Function LookupPrivilegeValue Lib "advapi32.dll" Alias "LookupPrivilegeValueA" (ByVal lpSystemName As String, ByVal lpName As String, ByRef lpLuid As LUID) As Integer
        Private Declare Function AdjustTokenPrivileges Lib "advapi32.dll" (ByVal TokenHandle As IntPtr, ByVal DisableAllPrivileges As Integer, ByRef NewState As TOKEN_PRIVILEGES, ByVal BufferLength As Integer, ByRef PreviousState As TOKEN_PRIVILEGES, ByRef ReturnLength As Integer) As Integer
        Private Declare Function ExitWindowsEx Lib "user32.dll" (ByVal uFlags As Integer, ByVal dwReserved As Integer) As Integer
        ''' <summary>
        ''' Enables SeShutdownPrivilege on this process's token. Each failed native call returns
        ''' quietly, and CloseWindows still goes on to call ExitWindowsEx afterwards.
        ''' </summary>
        Private Shared Sub AdjustToken()
            ' Token privileges exist only on NT-family systems, so other platforms skip straight
            ' to the exit call.
            If Environment.OSVersion.Platform <> PlatformID.Win32NT Then
                Exit Sub
            End If
            Dim hdlTokenHandle As IntPtr
            Dim tmpLuid As LUID
            Dim tkp As TOKEN_PRIVILEGES
            Dim tkpNewButIgnored As TOKEN_PRIVILEGES
            Dim lBufferNeeded As Integer
            ' Opens the token with both the adjust and query rights, which AdjustTokenPrivileges
            ' needs on the handle.
            If OpenProcessToken(Diagnostics.Process.GetCurrentProcess.Handle, TOKEN_ADJUST_PRIVILEGES Or TOKEN_QUERY, hdlTokenHandle) = 0 Then
                Exit Sub
            End If
            If LookupPrivilegeValue("", "SeShutdownPrivilege", tmpLuid) = 0 Then
                Exit Sub
            End If
            ' TOKEN_PRIVILEGES here holds room for a single LUID_ATTRIBUTES entry, so the count
            ' must stay 1.
            tkp.PrivilegeCount = 1
            tkp.lattrib.Attrib = SE_PRIVILEGE_ENABLED
            tkp.lattrib.pLuid = tmpLuid
            ' Buffer size in bytes is 4 for the count plus 12 per entry (8 for the LUID and 4 for
            ' the attributes), so one privilege gives 4 + 12 * 1 = 16.
            Dim Size As Integer = 4 + (12 * tkp.PrivilegeCount)
            Dim returnLength As Integer = 4 + (12 * tkpNewButIgnored.PrivilegeCount)
            If AdjustTokenPrivileges(hdlTokenHandle, 0, tkp, Size, tkpNewButIgnored, returnLength) = 0 Then
                Exit Sub
            End If
        End Sub
        ''' <summary>
        ''' Typed overload: passes the enum's integer value to the flags overload.
        ''' </summary>
        Public Shared Sub CloseWindows(ByVal co As CloseOptions)
            CloseWindows(CInt(co))
        End Sub
        ''' <summary>
        ''' Worked flags: Shutdown 1 Or 4 gives 5, Reboot 2 Or 4 gives 6, and LogingOff 0 Or 4 gives
        ''' 4.
        ''' </summary>
        Public Shared Sub CloseWindows(ByVal flags As Integer)
            ' The privilege has to be enabled before ExitWindowsEx, because shutdown and reboot
            ' requests need it, while log-off does not.
            AdjustToken()
            flags = flags Or EWX_FORCE
            If ExitWindowsEx(flags, 0) = 0 Then Exit Sub
        End Sub
    End Class
    ''' <summary>
    ''' Sequential layout of two 32-bit fields gives the 8-byte LUID that the privilege calls read
    ''' and write.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)> _
    Private Structure LUID
        Dim UsedPart As Integer
        Dim IgnoredForNowHigh32BitPart As Integer
    End Structure
    ''' <summary>
    ''' One LUID followed by its attribute word, 12 bytes in total, matching the per-entry size used
    ''' in AdjustToken.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)> _
    Private Structure LUID_ATTRIBUTES
        Dim pLuid As LUID
        Dim Attrib As Integer
    End Structure
    ''' <summary>
    ''' Count followed by one inline entry; the marshaled layout has to stay in this order for
    ''' AdjustTokenPrivileges to read it.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)> _
    Private Structure TOKEN_PRIVILEGES
        Dim PrivilegeCount As Integer
        Dim lattrib As LUID_ATTRIBUTES
    End Structure
    ''' <summary>
    ''' Values are passed unchanged as the ExitWindowsEx flags before EWX_FORCE is added.
    ''' </summary>
    Public Enum CloseOptions As Integer
        LogingOff = 0
        Shutdown = 1
        Reboot = 2
    End Enum
    Public Enum ACLineStatus As Byte
        Offline = 0
        Online = 1
        UnknownStatus = 255
    End Enum
    ''' <summary>
    ''' Bits can combine, for example Low Or Charging gives 10, but UnknownStatus at 255 sets every
    ''' bit, so test for it by equality before testing single flags.
    ''' </summary>
    <Flags()> _
    Public Enum BatteryFlag As Byte
        High = 1
        Low = 2
        Critical = 4
        Charging = 8
        NoSystemBattery = 128
        UnknownStatus = 255
    End Enum
    ''' <summary>
    ''' VB structures default to sequential layout, so the field order matters: four single bytes
    ''' followed by two 32-bit durations.
    ''' </summary>
    Public Structure SYSTEM_POWER_STATUS
        Public ACLineStatus As ACLineStatus
        Public BatteryFlag As BatteryFlag
        Public BatteryLifePercent As Byte
        Public Reserved1 As Byte
        Public BatteryLifeTime As Integer
        Public BatteryFullLifeTime As Integer
    End Structure
    Private Sub LockStationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LockStationToolStripMenuItem.Click
        CompLock()
    End Sub
    ''' <summary>
    ''' Requires a successful LoginSm before listing the value names under the password registry key
    ''' in DeleteUsr's combo box.
    ''' </summary>
    Sub ToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3.Click
        Dim RegName As String

        RegName = CStr(0)
        If LoginSm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Opened writable, presumably so DeleteUsr can act on the same key through the shared
            ' PassWd.
            PassWd = My.Computer.Registry.LocalMachine.OpenSubKey("Software\JallaVo\Password", True)
            For Each name As String In PassWd.GetValueNames
                DeleteUsr.ComboBox1.Items.Add(name.ToString)
                RegName = name.ToString
            Next
            ' Assumes the key holds at least one value, since selecting index 0 in an empty combo
            ' box throws.
            DeleteUsr.ComboBox1.SelectedIndex = 0
            DeleteUsr.ShowDialog()
            ' After the dialog closes, removes the names the key now holds from the combo box, so
            ' a later opening does not list them twice.
            For Each name As String In PassWd.GetValueNames
                DeleteUsr.ComboBox1.Items.Remove(name.ToString)
            Next
            My.Computer.Registry.LocalMachine.Close()
        End If
    End Sub
    ''' <summary>
    ''' After a successful LoginSm, fills ChangePwd's second text box with the logged-in user name
    ''' before showing it.
    ''' </summary>
    Private Sub ToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem4.Click
        If LoginSm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ChangePwd.TextBox2.Text = UserLoginName
            ChangePwd.ShowDialog()
        End If
    End Sub
    Private Sub ToolStripMenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem6.Click
        ShellChk("explorer.exe /e, ::{450d8fba-ad25-11d0-98a8-0800361b1103}\MC Tags", 1)
    End Sub
    Private Sub PasswordToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasswordToolStripMenuItem.Click
    End Sub
    ''' <summary>
    ''' Without DL9, a supply error is decoded and reported, and error types 04, 31, 31c and 39 also
    ''' show PtrOff; with no error the printer dialog opens. With DL9, an online USB printer first
    ''' triggers CloseApps if any process named in ProcessList is running, then loads and shows
    ''' PrtList; otherwise the OffLine error is reported.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        If DL9 = False Then
            If SupplyError Then
                PtrErrDecode(ErrType)
                If ErrType = "04" Or ErrType = "31" Or ErrType = "31c" Or ErrType = "39" Then
                    PtrOff.ShowDialog()
                End If
            Else
                PrtList.Text = My.Resources.PrinterSet
                PrinterDialog(False)
            End If
        Else
            If USBOnLine = True Then
                For Each Proc In ProcessList
                    ' GetProcessesByName returns every running instance, so one match is enough;
                    ' Exit For keeps CloseApps from showing more than once.
                    If Process.GetProcessesByName(Proc).Length >= 1 Then
                        CloseApps.ShowDialog()
                        Exit For
                    End If
                Next

                LoadPtrForm()
                PrtList.ShowDialog()
            Else
                PtrErrDecode("OffLine")
            End If
        End If
    End Sub
    Private Sub ToolStripMenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem12.Click
        ShellChk(ProgPath(ToolStripMenuItem12.Text), 1)
    End Sub
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShellChk("RunDll32.exe shell32.dll,Control_RunDLL c:\JallaVo\Shell\hotplug.dll", 1)
    End Sub
    Private Sub Temp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Temp.Click

    End Sub
    Private Sub ToolStripLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripLabel1.Click
        If DrvF = 1 Then ShellChk("explorer.exe /e, F:\", 1)
    End Sub
    ''' <summary>
    ''' Uses the newer install folder when it exists and otherwise falls back to the older install
    ''' path.
    ''' </summary>
    Private Sub ToolStripMenuItem16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem16.Click
        If My.Computer.FileSystem.DirectoryExists("c:\Program Files\OpenOffice.org 3\") = False Then
            ShellChk("c:\Program Files\OpenOffice.org 2.3\program\sbase.exe", 1)
        Else
            ShellChk("c:\Program Files\OpenOffice.org 3\program\sbase.exe", 1)
        End If
    End Sub
    Private Sub ToolStripMenuItem17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem17.Click

    End Sub
    Private Sub AudioToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AudioToolStripMenuItem.Click
        Process.Start("c:\windows\system32\Sndvol32.exe")
    End Sub
    ''' <summary>
    ''' Same printer logic as ToolStripButton1_Click, reached from the menu instead of the toolbar.
    ''' </summary>
    Private Sub PrinterControlToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrinterControlToolStripMenuItem1.Click
        If DL9 = False Then
            If SupplyError Then
                PtrErrDecode(ErrType)
                If ErrType = "04" Or ErrType = "31" Or ErrType = "31c" Or ErrType = "39" Then PtrOff.ShowDialog()
            Else
                PrtList.Text = My.Resources.PrinterSet
                PrinterDialog(False)
            End If
        Else
            If USBOnLine = True Then
                For Each Proc In ProcessList
                    If Process.GetProcessesByName(Proc).Length >= 1 Then
                        CloseApps.ShowDialog()
                        Exit For
                    End If
                Next
                LoadPtrForm()
                PrtList.ShowDialog()
            Else
                PtrErrDecode("OffLine")
            End If
        End If
    End Sub

    Private Sub TaskManagerToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TaskManagerToolStripMenuItem1.Click
        ShellChk("taskmgr.exe", 1)
    End Sub
    Private Sub AllSettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllSettingsToolStripMenuItem.Click
        ' The Persist dialog is shown before Control Panel opens whenever PersistOn is False.
        If PersistOn = False Then Persist.ShowDialog()
        ShellChk("control.exe", 1)
    End Sub

    Private Sub ManualsToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManualsToolStripMenuItem1.Click
        FileSel(SupportManualsPath, CStr(PDFFilter))
    End Sub
    Private Sub VideosToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VideosToolStripMenuItem1.Click
        FileSel(SupportVideosPath, CStr(VideoFilter))
    End Sub
    Private Sub HowTosToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HowTosToolStripMenuItem1.Click
        FileSel(SupportHowTosPath, CStr(AllFilter))
    End Sub
    Private Sub LabelExamplesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelExamplesToolStripMenuItem.Click
        ShellChk("explorer.exe /e, " & SupportExamplesPath, 1)
    End Sub

    Private Sub LabProToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabProToolStripMenuItem.Click
        ShellChk("explorer.exe /e, ::{450d8fba-ad25-11d0-98a8-0800361b1103}\DLP Templates and Symbols\LabPro", 1)
    End Sub
    Private Sub SpecialtyToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpecialtyToolStripMenuItem1.Click
        ShellChk("explorer.exe /e, ::{450d8fba-ad25-11d0-98a8-0800361b1103}\DLP Templates and Symbols\Specialty Templates", 1)
    End Sub
    Private Sub ToolStripButton2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        ' GetValue returns Nothing when the value is absent, and VB compares that as unequal to
        ' "1", so the barcode app is launched.
        If My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\JallaVo\OS", "Mil", Nothing) = "1" Then
            Mil.ShowDialog()
        Else
            LaunchBarcodeApp(ToolStripButton2.ToolTipText)
        End If
    End Sub
    Private Sub ToolStrip1_ItemClicked_1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStrip1.ItemClicked

    End Sub
    ''' <summary>
    ''' Shows Persist first if needed, then runs the calibration tool from the first install folder
    ''' if its file exists, otherwise from the alternate folder.
    ''' </summary>
    Private Sub TouchCalibrationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TouchCalibrationToolStripMenuItem.Click
        If PersistOn = False Then Persist.ShowDialog()
        If My.Computer.FileSystem.FileExists("C:\Program Files\TouchKit\xAuto4PtsCal.exe") Then
            ShellChk("C:\Program Files\TouchKit\xAuto4PtsCal.exe", 1)
        Else
            ShellChk("C:\Program Files\eGalaxTouch\xAuto4PtsCal.exe", 1)
        End If
    End Sub
    Private Sub ToolStripMenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem8.Click
        LaunchBarcodeApp(ToolStripMenuItem8.Text)
    End Sub
    ''' <summary>
    ''' Reloads supply state for SI before deciding which dialog to show. Any exception from the
    ''' load or the dialogs is reported through Display, prefixed with "T " and the SI value.
    ''' </summary>
    Private Sub ToolStripButton3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        Try
            LoadSupply(SI)
            ' A supply error with a type outside the four listed codes is only decoded, and no
            ' dialog follows.
            If SupplyError Then
                PtrErrDecode(ErrType)
                If ErrType = "04" Or ErrType = "31" Or ErrType = "31c" Or ErrType = "39" Then
                    PtrOff.ShowDialog()
                    Exit Sub
                End If
            Else
                ' When there is no supply error, a printer error still shows PtrOff. Only a clean
                ' state prepares the data with SupplyDiag before showing Supply.
                If PrinterError = True Then
                    PtrOff.ShowDialog()
                    Exit Sub
                Else
                    SupplyDiag()
                    Supply.ShowDialog()
                End If
            End If
        Catch
            Display("T " & SI)
        End Try
    End Sub
    Private Sub ToolStripMenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem9.Click
        ShellChk("explorer.exe ,::{2227A280-3AEA-1069-A2DE-08002B30309D}", 1)
    End Sub


    Private Sub PreferencesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreferencesToolStripMenuItem.Click
        Pref.ShowDialog()
    End Sub
    ''' <summary>
    ''' Same Persist gate and first-folder-then-alternate choice as touch calibration, applied to
    ''' the touch settings program.
    ''' </summary>
    Private Sub TouchAdvancedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TouchAdvancedToolStripMenuItem.Click
        If PersistOn = False Then Persist.ShowDialog()
        If My.Computer.FileSystem.FileExists("C:\Program Files\TouchKit\TouchKit.exe") Then
            ShellChk("C:\Program Files\TouchKit\TouchKit.exe", 1)
        Else
            ShellChk("C:\Program Files\eGalaxTouch\eGalaxTouch.exe", 1)
        End If
    End Sub
    Private Sub ToolStripMenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem10.Click
        ' Removes any quotes from the default printer name before wrapping it in quotes, so a name
        ' with quotes or spaces reaches printui as one argument.
        Shell("rundll32 printui.dll,PrintUIEntry /o /n """ & Replace(DefaultPrinterName(), """", "") & """", AppWinStyle.NormalFocus)
    End Sub
    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        Training.ShowDialog()
    End Sub
    Private Sub ToolStripMenuItem15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem15.Click
        ShellChk("explorer.exe /e, ::{450d8fba-ad25-11d0-98a8-0800361b1103}\DL9000 Templates and Symbols\9 Inch", 1)
    End Sub
    Private Sub ToolStripMenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem11.Click
        ShellChk("explorer.exe /e, ::{450d8fba-ad25-11d0-98a8-0800361b1103}\DL9000 Templates and Symbols\8 Inch", 1)
    End Sub
    Private Sub ToolStripMenuItem13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem13.Click
        ShellChk("explorer.exe /e, ::{450d8fba-ad25-11d0-98a8-0800361b1103}\DL9000 Templates and Symbols\7 Inch", 1)
    End Sub
    Private Sub ToolStripMenuItem14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem14.Click
        ShellChk("explorer.exe /e, ::{450d8fba-ad25-11d0-98a8-0800361b1103}\DL9000 Templates and Symbols\6 Inch", 1)
    End Sub
    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        DefPtrToggle(DefPtrName)
    End Sub
    ''' <summary>
    ''' Turned off on its first tick so the AutoLaunch command from the registry runs only once.
    ''' </summary>
    Private Sub Timer12_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer12.Tick
        Timer12.Enabled = False
        ShellChk(CStr(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\JallaVo\OS", "AutoLaunch", Nothing)), 1)
    End Sub
    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        ShellChk(ProgPath(ToolStripButton8.ToolTipText), 1)
    End Sub
    Private Sub ToolStripMenuItem19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem19.Click
        LaunchBarcodeApp(ToolStripMenuItem19.Text)
    End Sub
    Private Sub ToolStripMenuItem20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem20.Click
        ShellChk(ProgPath(ToolStripMenuItem20.Text), 1)
    End Sub
    Public Delegate Sub StringSubPointer(ByVal Buffer As String)            ' Setup delegate
End Class
''' <summary>
''' Orders strings by their last backslash segment. Segments with exactly one comma sort by the
''' integer before that comma and come before segments without a comma. Segments without a comma
''' compare as whole strings.
''' </summary>
Class CompLetterInteger
    Inherits Generic.Comparer(Of String)
    Public Overrides Function Compare(ByVal x As String, ByVal y As String) As Integer
        ' Nothing sorts before any string, and two Nothing values are equal.
        If x Is Nothing Then
            If y Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        End If
        If y Is Nothing Then
            Return 1
        End If
        Dim xw(), yw(), xs(), ys() As Object
        Dim xvalue, yvalue As Integer
        xw = Split(x, "\")
        yw = Split(y, "\")
        ' Splitting on commas gives a length of 1 when the segment has no comma and 2 when it has
        ' exactly one.
        xs = Split(xw(xw.Length - 1), ",")
        ys = Split(yw(yw.Length - 1), ",")
        xvalue = 0
        yvalue = 0
        ' Both segments lack a comma, so the full strings are compared; equal strings fall through
        ' to the function's default return of 0.
        If xs.Length = 1 And ys.Length = 1 Then
            If x < y Then
                Return -1
            ElseIf x > y Then
                Return 1
            End If
        ElseIf xs.Length = 2 And ys.Length = 1 Then
            Return -1
        ElseIf xs.Length = 1 And ys.Length = 2 Then
            Return 1
        ElseIf xs.Length = 2 And ys.Length = 2 Then
            Try
                Integer.TryParse(xs(0), xvalue)
                Integer.TryParse(ys(0), yvalue)
                If xvalue < yvalue Then
                    Return -1
                ElseIf xvalue > yvalue Then
                    Return 1
                End If
            Catch ex As Exception
                If x < y Then
                    Return -1
                ElseIf x > y Then
                    Return 1
                End If
            End Try
        Else
            Return 0
        End If
    End Function
End Class
