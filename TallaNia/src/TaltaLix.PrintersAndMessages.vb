Option Strict Off
Option Explicit On

Imports System.Threading
Imports Microsoft.Win32

Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D

Imports System.Text

Partial Public Class TaltaLix
    Inherits System.Windows.Forms.Form
    'zprinter Define

    ' screen saver

    ' Dual Screen Vars

    ' Quick Talk Vars


    ''' <summary>
    ''' An empty name clears the templates without any WMI call. The result is "" when the query
    ''' fails or no printer has exactly this name.
    ''' </summary>
    Public Function DefPrinterDriverName(ByVal PtrName As String) As String
        If PtrName = "" Then
            SwitchTemplates("")
            Return ""
        End If
        Dim objWMIServices As Object  ' assign object to Win32_Printer COM
        Dim objPrinters As Object  ' collection of printers as 
        Dim objPrinter As Object    ' a printer from the collection
        Try
            objWMIServices = GetObject("winmgmts:\\.\root\CIMV2")
            objPrinters = objWMIServices.ExecQuery("select * from win32_printer")
        Catch ex As Exception
            Return ""
        End Try

        For Each objPrinter In objPrinters

            If objPrinter.Name = PtrName Then
                ' Templates are switched before the driver name is returned.
                SwitchTemplates(PtrName)
                Return objPrinter.DriverName
                ' go to routine to trundle thru Templates array and compare
            End If
        Next

        Return ""

    End Function

    Public Sub PtrIconOn(ByVal PtrOnDisp As Boolean)

        ' The icon shows online only when PtrOnDisp is true and there is either no printer error
        ' or DL9 is set. USBOnLine always matches the icon.
        If PtrOnDisp And (PrinterError = False Or DL9 = True) Then
            ToolStripButton1.Image = My.Resources.ptron1.ToBitmap
            USBOnLine = True
        Else
            ToolStripButton1.Image = My.Resources.ptroff.ToBitmap
            USBOnLine = False
        End If

    End Sub
    ''' <summary>
    ''' This returns False when there is no default printer, and also when the WMI query fails. In
    ''' the WMI case DefaultPtrStat is left unchanged.
    ''' </summary>
    Public Function AutoSelectPrinter() As Boolean
        Dim objWMIServices As Object    ' assign object to Win32_Printer COM
        Dim objPrinters As Object  ' collection of printers as 
        Dim objPrinter As Object    ' a printer from the collection
        Dim objDefPrinter As Object    ' the windows default printer from the collection
        Dim PrtName As String
        Dim offline As String
        Dim FoundPtr As Integer
        FoundPtr = 0

        ' First try to return the selected printer if marked as default Windows printer
        If DefaultPrinterName() = "" Then      ' in case there are no printers installed
            SwitchTemplates("")
            AutoSelectPrinter = False ' windows has no selected printer
            DefaultPtrStat = False
            Exit Function
        End If
        SwitchTemplates(DefaultPrinterName()) ' put the windows default printer name in template selection
        Try
            objWMIServices = GetObject("winmgmts:\\.\root\CIMV2") ' set objWMIServices to the windows location where printers are stored
            objPrinters = objWMIServices.ExecQuery("select * from win32_printer")
        Catch ex As Exception
            Exit Function
        End Try
        ' If the Windows default printer is online, it is kept and no other printer is considered.
        If PrinterStatus(DefaultPrinterName()) = True Then
            AutoSelectPrinter = True
            DefaultPtrStat = True
            SwitchTemplates(DefaultPrinterName())
            Exit Function
        End If
        ' if default is not the selected nor a Ready and Online printer:
        ' make sure there is an online printer before attempting to make windows default (nothing available then)
        For Each objPrinter In objPrinters ' does the for for every printer in the objPrinters collection in objPrinter
            PrtName = objPrinter.Name
            If objPrinter.WorkOffline Then ' set "if" to if printer is offline
                offline = "Offline: "
            Else
                offline = "Ready: "
            End If
            ' The default printer is skipped. The first other printer that is not offline becomes
            ' the Windows default, and the loop stops there.
            If PrtName = DefaultPrinterName() Then
                objDefPrinter = objPrinter
            ElseIf Not objPrinter.WorkOffline Then
                IconChange = 1
                DefaultPtrStat = True
                ' The name is wrapped in double quotes so that names with spaces reach /n as one
                ' argument.
                ShellChk("rundll32 printui.dll,PrintUIEntry /y /n " & """" & objPrinter.Name & """", 0) ' ShellChk passes anything to shell and DOS: "Shell (fileName, OpenMode)"
                ' The name is read again after the switch command rather than taken from
                ' objPrinter.
                SwitchTemplates(DefaultPrinterName()) 'Change templates to reflect the onlain printer
                FoundPtr = 1 ' set flag if found success above
                AutoSelectPrinter = True
                Exit For
            End If
        Next
        ' if all printers are offline
        If FoundPtr = 0 Then       ' flag to overide the quick return from above For loop
            DefaultPtrStat = False
            SwitchTemplates(DefaultPrinterName())
            Return False
        Else
            Exit Function ' get out of ProcessPrinters method
        End If

    End Function

    ''' <summary>
    ''' Printers are appended to ComboBox1 without clearing it first, and the Windows default
    ''' printer is the one selected.
    ''' </summary>
    Public Sub Printers()
        If DefaultPrinterName() = "" Then      ' in case there are no printers installed
            SwitchTemplates("")
            DefaultPtrStat = False
            ' With no default printer the icon is set offline and the list is left untouched.
            PtrIconOn(False) 'No printer is on
            Exit Sub
        End If
        Dim objWMIServices As Object    ' assign object to Win32_Printer COM
        Dim objPrinters As Object  ' collection of printers as 
        Dim objPrinter As Object    ' a printer from the collection
        Dim PrtName As String
        Dim offline As String

        Try
            objWMIServices = GetObject("winmgmts:\\.\root\CIMV2")
            objPrinters = objWMIServices.ExecQuery("select * from win32_printer")
        Catch ex As Exception
            Exit Sub
        End Try

        For Each objPrinter In objPrinters
            PrtName = objPrinter.Name
            If objPrinter.WorkOffline Then
                offline = "Offline: "
            Else
                offline = "Ready: "
            End If

            If PrtName = DefaultPrinterName() Then
                SwitchTemplates(PrtName)
                PtrIconOn(Not objPrinter.WorkOffline) ' sets icon on at start up if online
                DefaultPtrStat = Not objPrinter.WorkOffline
                PrtList.ComboBox1.Items.Add(PrtName)
                PrtList.ComboBox1.SelectedIndex = PrtList.ComboBox1.Items.IndexOf(PrtName)
            Else
                PrtList.ComboBox1.Items.Add(PrtName)
            End If

        Next
    End Sub
    ''' <summary>
    ''' The printer is made the Windows default even when it is offline. The result is True only
    ''' when it exists and is online. The result is False when no default exists, the query fails,
    ''' or no printer matches.
    ''' </summary>
    Public Function PtrSetActive(ByVal pstrPrinter As String) As Boolean
        Dim objWMIServices As Object    ' assign object to Win32_Printer COM
        Dim colInstalledPrinters As Object  ' collection of printers as 
        Dim objPrinter As Object    ' a printer from the collection
        Dim strPrinterName As String    ' a string search argument
        Dim bolPrinterExists As Boolean
        bolPrinterExists = False   ' assume workingprinter does not exist
        If DefaultPrinterName() = "" Then      ' in case there are no printers installed
            SwitchTemplates("")
            DefaultPtrStat = False
            PtrIconOn(False) 'No printer is on
            Exit Function
        End If
        Try
            objWMIServices = GetObject("winmgmts:\\.\root\CIMV2")
            ' Backslashes are doubled before quotes are escaped, so the backslash added in front
            ' of a quote is not doubled again. For example, \\srv\Lab's becomes \\\\srv\\Lab\'s
            ' inside the WQL string literal.
            strPrinterName = "Name = '" & Replace(Replace(pstrPrinter, "\", "\\"), "'", "\'") & "'"
            colInstalledPrinters = objWMIServices.ExecQuery("SELECT * FROM Win32_Printer WHERE " & strPrinterName)
        Catch ex As Exception
            Return bolPrinterExists
        End Try
        For Each objPrinter In colInstalledPrinters
            ' IconChange is 1 only for the length of the default switch.
            IconChange = 1
            DefaultPtrStat = Not objPrinter.WorkOffline
            ShellChk("rundll32 printui.dll,PrintUIEntry /y /n " & """" & objPrinter.Name & """", 0) ' ShellChk passes anything to shell and DOS
            SwitchTemplates(pstrPrinter)
            bolPrinterExists = Not objPrinter.WorkOffline
            IconChange = 0
            Exit For
        Next
        Return bolPrinterExists

    End Function
    ''' <summary>
    ''' Returns False when there is no default printer or no printer matches. Returns the default
    ''' value when the query fails. As a side effect, templates switch to pstrPrinter.
    ''' </summary>
    Public Function PrinterStatus(ByVal pstrPrinter As String) As Boolean
        Dim objWMIServices As Object  ' assign object to Win32_Printer COM
        Dim colInstalledPrinters As Object  ' collection of printers as 
        Dim objPrinter As Object    ' a printer from the collection
        Dim strPrinterName As String  ' a string search argument
        If DefaultPrinterName() = "" Then      ' in case there are no printers installed
            SwitchTemplates("")
            DefaultPtrStat = False
            PtrIconOn(False) 'No printer is on
            Return False
        End If
        Try
            objWMIServices = GetObject("winmgmts:\\.\root\CIMV2")
            strPrinterName = "Name = '" & Replace(Replace(pstrPrinter, "\", "\\"), "'", "\'") & "'"
            colInstalledPrinters = objWMIServices.ExecQuery("SELECT * FROM Win32_Printer WHERE " & strPrinterName)
        Catch ex As Exception
            Exit Function
        End Try

        For Each objPrinter In colInstalledPrinters
            PrinterStatus = Not objPrinter.WorkOffline
            SwitchTemplates(pstrPrinter)
            Exit For
        Next

    End Function

    Public Sub PtrCancelJob()
        Dim objWMI As Object
        Dim MyPrintJob As Object
        Dim MyPrinter As Object
        Dim colInstalledPrinters As Object  ' collection of printers as 
        Dim colInstalledPrinterJobs As Object  ' collection of printers as 
        Dim WMIError As Exception

        Try
            objWMI = GetObject("winmgmts:\\.\root\CIMV2")
            colInstalledPrinters = objWMI.ExecQuery("select * from win32_printer")
            For Each MyPrinter In colInstalledPrinters
                colInstalledPrinterJobs = objWMI.ExecQuery("select * from win32_printjob")
                ' CancelAllJobs runs on each printer once for every job in the system. With no
                ' jobs queued, no printer is touched.
                For Each MyPrintJob In colInstalledPrinterJobs
                    MyPrinter.CancelAllJobs()
                Next
            Next


        Catch WMIError
            Display("Cancel Exception")
        End Try


    End Sub

    Public Sub ClearPrinterList()
        Dim Count As Integer

        ' Count is never incremented, so item 0 is removed repeatedly until the list is empty.
        While Count < PrtList.ComboBox1.Items.Count
            PrtList.ComboBox1.Items.RemoveAt(Count)
        End While

    End Sub
    'Open selected file
    Public Sub FileSel(ByVal Dir As String, ByVal Filter As String)

        Dim openFileDialog1 As New OpenFileDialog()
        openFileDialog1.Filter = Filter
        openFileDialog1.InitialDirectory = Dir
        openFileDialog1.Multiselect = False
        openFileDialog1.RestoreDirectory = True
        Dim dlgResult As DialogResult = openFileDialog1.ShowDialog() ' Show dialog
        If (dlgResult = System.Windows.Forms.DialogResult.OK) Then
            Try
                ' Process.Start opens the file with its associated program. Any failure shows the
                ' file name with an error text.
                System.Diagnostics.Process.Start(openFileDialog1.FileName)
            Catch
                If System.Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "ar" Then
                    CustomMsgBox.lbMessageBox.Text = My.Resources.File & " " & openFileDialog1.FileName & " "
                    CustomMsgBox.Text = My.Resources.ErrorEr
                    ' The OK button is centred. For example, a box 300 wide and a button 75 wide
                    ' give Left = 112.
                    CustomMsgBox.btnOK.Left = ((CustomMsgBox.Size.Width - CustomMsgBox.btnOK.Size.Width) / 2)
                    CustomMsgBox.ShowDialog()
                Else
                    MessageBox.Show(My.Resources.File & " " & openFileDialog1.FileName & " " & My.Resources.ErrorEr)
                End If
            End Try
        End If
    End Sub
    Private Sub ScreenSaverStatus()

        ' Only the X coordinate is compared, so purely vertical mouse movement counts as
        ' inactivity. Each call with an unchanged X adds one to the counter.
        If LastMousePosition.X = Me.PointToClient(System.Windows.Forms.Cursor.Position).X Then
            MouseKBInactive += 1
            ' The screen saver starts once the counter reaches ScreenSaveTimeOut, whose value is
            ' read in minutes.
            If ScreenSaveTimeOut <= MouseKBInactive Then
                StartScreenSaver()
            End If
        Else
            LastMousePosition = Me.PointToClient(System.Windows.Forms.Cursor.Position)
            MouseKBInactive = 0
        End If

    End Sub

    Public Sub CompLock()

        If My.Computer.FileSystem.FileExists(Wallpaper) Then
            Login.BackgroundImage = Image.FromFile(Wallpaper)
        End If
        ' Timer8 is not re-enabled by this method after unlock.
        Timer8.Enabled = False 'kill PtrStatus Timer

        ' TopMost is cleared before the forms close so that none of them can sit above the Login
        ' dialog.
        Me.Visible = False
        PrtList.TopMost = False
        PtrOff.TopMost = False
        RibbonChk.TopMost = False
        ShockWarning.TopMost = False
        NoSupport.TopMost = False
        CalibPtr.TopMost = False

        PrtList.Close()
        PtrOff.Close()
        RibbonChk.Close()
        ShockWarning.Close()
        NoSupport.Close()
        CalibPtr.Close()

        Locked = 1
        ' Login is sized to fill the bounds of scanScreen.
        Login.Height = scanScreen.Bounds.Height
        Login.Width = scanScreen.Bounds.Width


        ' ShowDialog blocks until Login closes, so everything after it restores the shell only
        ' after unlock.
        Login.ShowDialog()
        Locked = 0

        Me.Visible = True
        PrtList.TopMost = True
        PtrOff.TopMost = True
        RibbonChk.TopMost = True
        ShockWarning.TopMost = True
        NoSupport.TopMost = True
        CalibPtr.TopMost = True


    End Sub

    Private Sub StartScreenSaver()

        ' Timer1 and Timer2 stay off while ShellandWait runs the configured screen saver with /s.
        ' They are turned back on afterwards.
        Timer2.Enabled = False
        Timer1.Enabled = False
        ShellandWait(CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Control Panel\Desktop", "SCRNSAVE.EXE", Nothing)), "/s")
        Timer1.Enabled = True
        Timer2.Enabled = True
        UpdateBat()
        PtrSetUp(DefPtrName)
        ' OrElse and AndAlso skip the later registry reads once the result is known. Locking needs
        ' EnableLogin = "1", or a secure screen saver together with at least one value under the
        ' Password key, which is only read.
        If My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\JallaVo\OS", "EnableLogin", Nothing) = "1" OrElse _
              (My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Control Panel\Desktop", "ScreenSaverIsSecure", Nothing) _
              AndAlso (My.Computer.Registry.LocalMachine.OpenSubKey("Software\JallaVo\Password").ValueCount > 0)) Then
            ' Locked stops a second lock from starting while the Login dialog is already open.
            If Locked = 0 Then CompLock() 'start system lock ScreenSaveActive = 2 = Screen Saver Active then lock
        End If

    End Sub

    ' Address Of handler must be same or contravariant type.  TaltaLix.StringSubPointer can not be converted to System.Windows.Forms.KeyEventHandler
    ' Therefore I just include the argument list "As below" even though not used
    Private Sub TaltaLix_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        'ALT + F4 ALT+TAB
        If e.Alt And e.KeyCode = Keys.F4 Then e.Handled = True
        ' Alt+F4 and Alt+Tab are swallowed only when this form receives the key event.
        If e.Alt And e.KeyCode = Keys.Tab Then e.Handled = True
    End Sub


    ' WinProc handles all custom Sendmessage


    Protected Overrides Sub WndProc(ByRef m As Message)
        Try
            Select Case m.Msg

                ' WParam picks the command group and LParam picks the command. Every serial
                ' command ends in CR LF. Unmatched values send nothing.
                Case MessageQT2S
                    Select Case m.WParam
                        Case 0 'L,1=FEED
                            Select Case m.LParam
                                Case 0
                                    ComPort1.Write("~S,FEED" & Chr(13) & Chr(10)) 'added <Chr(13)> <Chr(10)> to msg
                                Case 1
                                    ComPort1.Write("~S,RESET" & Chr(13) & Chr(10))
                                Case 2
                                    ' Only this command goes to ComPort2; all the others use
                                    ' ComPort1.
                                    ComPort2.Write("r" & Chr(13) & Chr(10))
                            End Select
                        Case 1 'USB=2
                            Select Case m.LParam
                                Case 0
                                    ' WParam 4 with LParam 0 or 1 announces which string
                                    ' follows through BS.PostString.
                                    PostMessage(HWND_BROADCAST, MessageS2QT, 4, 0)
                                    BS.PostString(HWND_BROADCAST, 0, 0, Len)
                                Case 1
                                    PostMessage(HWND_BROADCAST, MessageS2QT, 4, 1)
                                    BS.PostString(HWND_BROADCAST, 0, 0, SI)
                                Case 2 'Req Status from QT to push to Shell
                                    ' The flag is set before the write so it is already true when
                                    ' the printer's reply arrives.
                                    QTStatReq = True 'This replaces ~S,STATUSREQ as trigger for QT2S.exe to supply string
                                    ComPort1.Write("~S,STATUSREQ" & Chr(13) & Chr(10)) 'changed over to 4800 baud after testing this works
                            End Select
                        Case 2  'D= 0,1,2,3
                            Select Case m.LParam
                                Case 0
                                    ComPort1.Write("~S,PAUSE" & Chr(13) & Chr(10))
                                Case 1
                                    ComPort1.Write("~S,UNPAUSE" & Chr(13) & Chr(10))
                                Case 2
                                    ComPort1.Write("~S,CANCEL" & Chr(13) & Chr(10))
                            End Select
                        Case 3
                            Select Case m.LParam
                                Case 0
                                    ComPort1.Write("^G0" & Chr(13) & Chr(10))
                                Case 1
                                    ComPort1.Write("^G1" & Chr(13) & Chr(10))
                                Case 2 'Req sensor mode from QT to push to Shell
                                    ComPort1.Write("~S,SENSOR" & Chr(13) & Chr(10))
                            End Select
                    End Select

                ' This message is not acted on here, but it still reaches the base handler.
                Case MessageS2QT 'responder
                Case MessageS 'Int0 Lsb
                    BS.i(m.LParam) 'Var value pass to another module
                Case MessageE 'Int0 Msb
                    BS.i(m.LParam) 'Var value pass to another module
                Case MessageC
                    BS.i(m.LParam) 'ASCII code for the character 
                Case &H100 'WM_KEYDOWN
                    ' A key press shifts the stored X, so the next inactivity check sees a change
                    ' and resets the counter.
                    If ScreenSaverActive <> 0 Then LastMousePosition.X += 1 ' if screensaver active keyboard input part of previous screen saver condition for inactive
                    ' Key codes 122 and 124 are F11 and F13, and they open the App drop-down.
                    If m.WParam.ToInt32 = 124 Or m.WParam.ToInt32 = 122 Then
                        App.DropDown.Show()
                    End If
                    ' F12 or F14 (123 or 125) launch the first labeling program found, in this
                    ' fixed order. QTLabel is the fallback.
                    If m.WParam.ToInt32 = 125 Or m.WParam.ToInt32 = 123 Then
                        If My.Computer.FileSystem.FileExists("C:\Program Files\EuroPlus\NiceLabel 6\bin\nlabel6.exe") Then
                            Shell("C:\Program Files\EuroPlus\NiceLabel 6\bin\nlabel6.exe", vbNormalFocus)
                        ElseIf My.Computer.FileSystem.FileExists("C:\Program Files\SignLab\SignLab.exe") Then
                            Shell("C:\Program Files\SignLab\SignLab.exe", vbNormalFocus)
                        ElseIf My.Computer.FileSystem.FileExists("C:\Program Files\HellermannTyton\TagPrintPro\TagPrint.exe") Then
                            Shell("C:\Program Files\HellermannTyton\TagPrintPro\TagPrint.exe", vbNormalFocus)
                        Else
                            ShellChk("C:\JallaVo\Shell\QT\QTLabel.exe", 1)
                        End If
                    End If

                Case &H1A 'WM_SETTINGCHANGE (WInIni replaced now would allow picking up wallpaper change without reboot, unlikely)
                    Wallpaper = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Control Panel\Desktop", "Wallpaper", Nothing)) 'need pick up wallpaper change
                    ScreenSaverActive = Int32.Parse(CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Control Panel\Desktop", "ScreenSaveActive", Nothing)))
                    ' The registry stores the timeout in seconds and this converts it to minutes,
                    ' so "600" gives 10. A value that is not a whole number of minutes, such as
                    ' 630, gives "10.5", which Int32.Parse rejects. The Catch below then handles
                    ' it.
                    ScreenSaveTimeOut = Int32.Parse(CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Control Panel\Desktop", "ScreenSaveTimeOut", Nothing) / SEC60))
                    PtrChange()
                    Timer4.Enabled = True
                Case &H219 'WM_DEVICECHANGE
                    ' 0x8000 is device arrival and 0x8004 is removal complete. Either one
                    ' refreshes drive space.
                    If m.WParam.ToInt32 = 32768 Then 'add DVD/CD space drive
                        GetSpaceInDrives()
                    ElseIf m.WParam.ToInt32 = 32772 Then 'remove DVD/CD space drive
                        GetSpaceInDrives()
                    ElseIf m.WParam.ToInt32 = 7 Then 'seems not be generated
                        Timer4.Enabled = True 'read in new storage device
                    End If
                Case &H218 ' power broadcast
                    If m.WParam.ToInt32 = 4 Then 'PBT_APMSUSPEND
                        ClosedSIDecode = True
                        ' ClosedSIDecode is set first, and GoToSleep is queued with BeginInvoke.
                        ' GoToSleep therefore runs after this message has returned and sees the
                        ' flag already set.
                        BeginInvoke(New StringSubPointer(AddressOf GoToSleep), "sleep")
                    ElseIf m.WParam.ToInt32 = 7 Then 'PBT_APMRESUMESUSPEND 'close from sleep
                        ' On resume the workstation locks only when EnableLogin is "1" and it is
                        ' not already locked.
                        If My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\JallaVo\OS", "EnableLogin", Nothing) = "1" Then
                            If Locked = 0 Then
                                CompLock()
                                ' CompLock blocks until unlock, so Timer5 starts only after the
                                ' user logs back in.
                                Timer5.Enabled = True
                            End If
                        Else
                            Timer5.Enabled = True
                        End If
                    ElseIf m.WParam.ToInt32 = 10 Then 'PBT_APMPOWERSTATUSCHANGE

                    End If
                Case &H7E 'WM_DISPLAYCHANGE for remote screen card options
                    SetScreenSize()
            End Select
            ' This is reached only when no exception was thrown above. On an exception the message
            ' is not passed to the base handler.
            MyBase.WndProc(m)

        Catch
            Display("T WinProc")
        End Try

    End Sub

End Class
