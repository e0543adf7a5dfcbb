' Handles serial traffic between the form and a printer: COM1 carries printer status and supply
' replies, and COM2 carries keypad-board events such as battery levels, counter pulses and QT
' label requests. Each DataReceived handler reads one line on the port's worker thread, trims it
' and queues the matching handler onto the UI thread with BeginInvoke, sending unmatched lines to
' PtrParse. PtrParse splits comma-separated replies and drives status decoding, the RFID
' supply-level display, retry counters and InterruptSI. InterruptSI reports a newly decoded supply
' to other windows and picks the ribbon or driver dialog. Events are also broadcast with
' PostMessage on MessageS2QT, with wParam giving the kind: 0 done, 1 open, 3 error, 4 status and 5
' keypad.
Imports System.Management
Imports System.IO
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Threading
Imports Microsoft.Win32

Partial Public Class TaltaLix
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows toolbar buttons for the D: and E: drives only when they are present and ready. DrvD,
    ''' DrvE and DrvF are reset to 0 first, so a repeated call reflects the current drives and not
    ''' earlier ones.
    ''' </summary>
    Public Sub GetSpaceInDrives()

        Dim drv As DriveInfo
        Dim removable As Object
        Dim drives() As DriveInfo = DriveInfo.GetDrives

        removable = 0
        DrvD = 0
        DrvE = 0
        DrvF = 0

        ' Drives that are not ready are skipped entirely, so a drive letter without ready media
        ' leaves its flag at 0 and its button is hidden below.
        For Each drv In drives
            If drv.IsReady Then
                Select Case drv.Name
                    Case "D:\"
                        ToolStripButtonDDrv.Visible = True
                        If drv.DriveType = DriveType.Removable Then
                            removable = 1
                        Else
                            ToolStripButtonDDrv.ToolTipText = My.Resources.USBDrv
                        End If
                        DrvD = 1
                    ' When E: is present, the D: button switches to text only. For example, with
                    ' D: and E: both ready, D: shows as text and E: is visible; with D: alone, the
                    ' block below restores image and text.
                    Case "E:\"
                        ToolStripButtonDDrv.DisplayStyle = ToolStripItemDisplayStyle.Text
                        ToolStripButtonDDrv.Text = My.Resources.D
                        ToolStripButtonEDrv.Visible = True
                        DrvE = 1
                End Select
            End If
        Next

        If DrvD = 0 Then
            ToolStripButtonDDrv.Visible = False
        End If

        If DrvE = 0 Then
            ToolStripButtonEDrv.Visible = False
            ToolStripButtonDDrv.Text = My.Resources.D
            ToolStripButtonDDrv.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
        End If

        If DrvF = 0 Then
            ToolStripLabel1.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Asks the keypad board on COM2 for its battery level by sending "b" twice, 200 ms apart. The
    ''' reply arrives as "b0" to "b5" in ComPort2_DataReceived, which hands it to BatDisplay.
    ''' Nothing is sent while the port is closed.
    ''' </summary>
    Public Sub UpdateBat()
        If ComPort2.IsOpen = True Then
            ComPort2.Write("b" + vbCrLf)
            Thread.Sleep(200)
            ComPort2.Write("b" + vbCrLf)
        End If
    End Sub
    ''' <summary>
    ''' Returns the MD5 digest of the UTF-8 bytes of plainText as 32 uppercase hex digits.
    ''' BitConverter yields dash-joined pairs like "AB-CD", and the dashes are then removed. Any
    ''' exception, such as a Nothing input, yields "".
    ''' </summary>
    Public Function GetHash(ByVal plainText As String) As String

        Try
            'step 1, calculate MD5 hash from input
            Dim data As Byte() = System.Text.Encoding.UTF8.GetBytes(plainText)

            Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider
            Dim result As Byte() = md5.ComputeHash(data)
            'step 2, convert byte array to hex string
            Dim strResult As String = Replace(BitConverter.ToString(result), "-", "")
            Return strResult
        Catch ex As Exception
            Return ""
        End Try

    End Function

    'Receive from COM1 port from printer
    Private Sub ComPort1_DataReceived(ByVal sender As System.Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles ComPort1.DataReceived
        ' DataReceived is raised on a worker thread, so every UI action below is queued to the
        ' form with BeginInvoke. RTS is dropped while a line is handled and raised again after the
        ' Try, so it comes back up even when the read fails.
        If ComPort1.IsOpen Then
            Try
                ComPort1.RtsEnable = False
                ' ReadLine blocks until a full line arrives. strtmp is a field shared with the
                ' COM2 handler.
                strtmp = ComPort1.ReadLine

                response = strtmp.Trim(trimch)

                BeginInvoke(New StringSubPointer(AddressOf Display), " COM1 " + response)
                ' With DL9 set, COM1 lines are only logged and none of the printer handlers run.
                If DL9 Then

                Else
                    ' Exact replies go to their own handler, and PtrErr, PtrClose, PtrOpen and
                    ' PtrDone take no parameter. Anything else, including "~S,..." status and RFID
                    ' replies, is parsed by PtrParse.
                    Select Case response
                        Case "~A,ERR"
                            BeginInvoke(New StringSubPointer(AddressOf PtrErr), response)
                        Case "~A,CLOSE"
                            BeginInvoke(New StringSubPointer(AddressOf PtrClose), response)
                        Case "~A,OPEN"
                            BeginInvoke(New StringSubPointer(AddressOf PtrOpen), response)
                        Case "~A,DONE"
                            BeginInvoke(New StringSubPointer(AddressOf PtrDone), response)
                        Case Else
                            BeginInvoke(New StringSubPointer(AddressOf PtrParse), response)
                    End Select
                End If
            Catch
                Display("T COM1 Get")
            End Try
            ComPort1.RtsEnable = True
        End If
    End Sub
    'Receive from COM2 which is the keypad board of the printer
    Private Sub ComPort2_DataReceived(ByVal sender As System.Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles ComPort2.DataReceived
        ' Follows the same pattern as COM1 but without RTS handling: one line per event, trimmed,
        ' logged, then dispatched by exact match.
        If ComPort2.IsOpen Then
            Try
                strtmp = ComPort2.ReadLine
                response2 = strtmp.Trim(trimch)
                BeginInvoke(New StringSubPointer(AddressOf Display), " COM2 " + response2)

                ' "b0" to "b5" all go to BatDisplay with the raw code, so BatDisplay is what tells
                ' the levels apart.
                Select Case response2
                    Case "S"
                        BeginInvoke(New StringSubPointer(AddressOf ShutOffBat), response2)
                    Case "b0"
                        BeginInvoke(New StringSubPointer(AddressOf BatDisplay), response2)
                    Case "b5" 'fully charged
                        BeginInvoke(New StringSubPointer(AddressOf BatDisplay), response2)
                    Case "b4" '80%
                        BeginInvoke(New StringSubPointer(AddressOf BatDisplay), response2)
                    Case "b3" '60%
                        BeginInvoke(New StringSubPointer(AddressOf BatDisplay), response2)
                    Case "b2" '40%
                        BeginInvoke(New StringSubPointer(AddressOf BatDisplay), response2)
                    Case "b1" '20%
                        BeginInvoke(New StringSubPointer(AddressOf BatDisplay), response2)
                    ' Keypad "p" codes are broadcast directly from this thread with wParam 5 and
                    ' the digit as lParam. "p3" also starts the QT label program through Launch.
                    Case "p0"
                        PostMessage(HWND_BROADCAST, MessageS2QT, 5, 0)
                    Case "p1"
                        PostMessage(HWND_BROADCAST, MessageS2QT, 5, 1)
                    Case "p2"
                        PostMessage(HWND_BROADCAST, MessageS2QT, 5, 2)
                    Case "p3"
                        PostMessage(HWND_BROADCAST, MessageS2QT, 5, 3)
                        BeginInvoke(New StringSubPointer(AddressOf Launch), "cnt1")
                    Case "qt"
                        BeginInvoke(New StringSubPointer(AddressOf ShutOffQT), "cnt1")
                    Case "c"

                        ' The counter is incremented here on the serial thread, and DisplayCnt is
                        ' told only which counter, "cnt1" or "cnt2", to show.
                        Cnt1 += 1
                        BeginInvoke(New StringSubPointer(AddressOf DisplayCnt), "cnt1")
                    Case "C"

                        Cnt2 += 1
                        BeginInvoke(New StringSubPointer(AddressOf DisplayCnt), "cnt2")
                    Case Else
                        BeginInvoke(New StringSubPointer(AddressOf PtrParse), response2)
                End Select
            Catch
                Display("T COM2 Get")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Result goes to the top of the debug list, so the newest message appears first.
    ''' </summary>
    Private Sub BS_StringOK(ByVal Result As String) Handles BS.StringOK
        Debug.ListBox1.Items.Insert(0, Result)
    End Sub

    ''' <summary>
    ''' Runs qtlabel.exe through ShellChk. It is queued from the "p3" keypad code with an argument
    ''' it does not use.
    ''' </summary>
    Private Sub Launch()
        ShellChk("c:\JallaVo\Shell\QT\qtlabel.exe", 1)
    End Sub
    ''' <summary>
    ''' The board's "qt" closes the QT label program that "p3" started.
    ''' </summary>
    Private Sub ShutOffQT(ByVal Buffer As String)
        ' CloseMainWindow asks each QTLabel process to close its main window instead of ending it,
        ' so a process without a main window keeps running.
        For Each qt As Process In Process.GetProcessesByName("QTLabel")
            qt.CloseMainWindow()
        Next
    End Sub
    ''' <summary>
    ''' Broadcasts wParam 0 when the printer reports "~A,DONE".
    ''' </summary>
    Private Sub PtrDone()
        PostMessage(HWND_BROADCAST, MessageS2QT, 0, 0)
    End Sub

    'The following are functions used to set up and take down the GUI for the printer open, close and error messages.
    'These set ups should include visible, invisible, enable, disable ... and turning on and off timers
    Private Sub PtrOpen()
        ' This runs on the UI thread, so the 200 ms pause between the two status requests blocks
        ' the form. The reply comes back as "~S,STATUSRES,..." and is decoded in PtrParse.
        Try
            ComPort2.Write("n" + vbCrLf)        'n for no battery
            ComPort1.Write("~S,STATUSREQ" + vbCrLf)

            Thread.Sleep(200)
            ComPort1.Write("~S,STATUSREQ" + vbCrLf)
            PrinterError = True

            PostMessage(HWND_BROADCAST, MessageS2QT, 1, 0)

            ' Clearing SupplyError and closing the supply-related forms removes any supply dialog
            ' left open from before the printer was opened.
            SupplyError = False
            NoSupport.Close()
            'would like to close prtlist if it came up
            PrtList.Close()
            Supply.Close()
        Catch
            Display("T PtrOpen")
        End Try
    End Sub
    Private Sub PtrClose()

        ' Resetting both failure counters gives the next tag read a fresh three retries. Setting
        ' ClosedSIDecode to True lets the next InterruptSI run its supply decode once.
        FailCnt = 0
        FailCntRFID = 0
        SI_RollLen = 0
        PrinterClosed = True
        ClosedSIDecode = True

        Timer8.Enabled = True

    End Sub
    Private Sub PtrErr()
        Try

            ' Marks the printer as off on the toolbar and clears any pending length request before
            ' asking for status. The two 500 ms sleeps hold the UI thread for about a second in
            ' total.
            ToolStripButton1.Image = My.Resources.ptroff1.ToBitmap
            PendLenReq = False
            Thread.Sleep(500)
            PrinterError = True
            ComPort1.Write("~S,STATUSREQ" + vbCrLf)
            Thread.Sleep(500)
            ' wParam 3 tells listening windows that the printer reported an error.
            PostMessage(HWND_BROADCAST, MessageS2QT, 3, 0)

        Catch
            Display("T PtrErr")
        End Try
    End Sub
    Private Sub PtrParse(ByVal str As String)
        Dim word() As String

        ' Splitting on commas turns "~S,STATUSRES,04,12" into four words. A reply with one field,
        ' such as "R", throws on word(1) and is reported by the outer Catch as "T Parsing".
        word = Split(str, ",")
        Try
            Select Case word(0)

                Case "~A"
                    Select Case word(1)

                        Case "ERR"
                            Try

                                ' Status is emptied before decoding, and whatever it holds
                                ' afterwards is what BS.PostString sends when a QT status request
                                ' is pending. A bare "~A,ERR", which has two words, decodes
                                ' nothing.
                                Status = ""
                                If word.Length = 3 Then
                                    PtrErrDecode(word(2))
                                ElseIf word.Length > 3 Then
                                    ' The two halves accept the codes "01" and "02" in either
                                    ' order.
                                    If word(2) = "01" And word(3) = "02" Or word(2) = "02" And word(3) = "01" Then
                                        'special case for waiting for jam
                                        PtrErrDecode("01,02,")
                                    ElseIf word(2) = "04" Then
                                        'special case for qt label, go by drvstglu without the qt part
                                        PtrErrDecode(word(3))
                                    Else
                                        ' With more than three fields and neither special pattern,
                                        ' only the first code is decoded and later codes are
                                        ' ignored.
                                        PtrErrDecode(word(2))
                                    End If
                                End If
                                ' QTStatReq is a one-shot flag: it is cleared before wParam 4,
                                ' lParam 2 and the Status text are posted, so each request is
                                ' answered once.
                                If QTStatReq Then
                                    QTStatReq = False
                                    PostMessage(HWND_BROADCAST, MessageS2QT, 4, 2)
                                    'All other possible errors were already sent now Send Stop for width (now empty) 
                                    BS.PostString(HWND_BROADCAST, 0, 0, Status)
                                End If
                            Catch
                                Display("T ERR " & str)
                            End Try
                        Case Else
                            Display("Err: " & str)
                    End Select
                Case "~S"
                    Select Case word(1)

                        Case "STATUSRES"
                            Try
                                ' Decoding here matches the "~A,ERR" branch: "~S,STATUSRES,05"
                                ' decodes "05", "...,01,02" or "...,02,01" decodes "01,02,", and
                                ' "...,04,12" decodes "12".
                                Status = ""
                                If word.Length = 3 Then
                                    PtrErrDecode(word(2))
                                ElseIf word.Length > 3 Then
                                    If word(2) = "01" And word(3) = "02" Or word(2) = "02" And word(3) = "01" Then
                                        'special case for waiting for jam
                                        PtrErrDecode("01,02,")
                                    ElseIf word(2) = "04" Then
                                        'special case for qt label, go by drvstglu without the qt part
                                        PtrErrDecode(word(3))
                                    Else
                                        PtrErrDecode(word(2))
                                    End If
                                End If
                                If QTStatReq Then
                                    QTStatReq = False
                                    PostMessage(HWND_BROADCAST, MessageS2QT, 4, 2)
                                    'All other possible errors were already sent now Send Stop for width (now empty) 
                                    BS.PostString(HWND_BROADCAST, 0, 0, Status)
                                End If
                            Catch
                                Display("T Status: " & str)
                            End Try
                        Case "RFIDRES"
                            Try
                                PendLenReq = False

                                ' With UIDEnable, the length comes from the fourth field, or from
                                ' "25" when there is none. Without it, the third field is used as
                                ' is. A missing field throws and sets Supply_feet to -1.
                                If UIDEnable Then

                                    If word.Length = 4 Then
                                        Len = UIDDecLen(word(3))
                                    Else
                                        Len = UIDDecLen("25")
                                    End If

                                Else
                                    Len = word(2)
                                End If
                                ' The length is divided by 304.8, the number of millimetres in a
                                ' foot, and rounded with CInt; for example, "3048" gives 10 ft. A
                                ' length that is not a number also ends in the Catch with -1.
                                Supply_feet = CInt(Decimal.ToInt32(CDec(Len)) / (12 * 25.4))
                                Display("RFIDRES Len: " & Supply_feet.ToString("N0") & " SILen: " & SI_RollLen.ToString & " TagLength: " & SI_TagLength.ToString)
                            Catch
                                Supply_feet = -1
                                Display("T RFID Disp: " & str)
                            End Try
                            Try
                                If Len = "-1" Or Supply_feet < 0 Then
                                    ' Up to three failed reads arm Timer10 and count up. On the
                                    ' fourth, with FailCntRFID at 3, the failure is decoded as
                                    ' "31c". Exit Sub skips the percentage step.
                                    If FailCntRFID = 0 Or FailCntRFID = 1 Or FailCntRFID = 2 Then

                                        PrinterClosed = False
                                        FailCntRFID += 1
                                        Timer10.Enabled = True        '4 seconds
                                    Else
                                        PrinterClosed = False
                                        PtrErrDecode("31c")
                                    End If
                                    Exit Sub
                                Else
                                    FailCntRFID = 0
                                    ' Per compares the supply left against the roll length,
                                    ' shifted by the tag length plus a margin of 10% of the roll.
                                    ' For example, Supply_feet 300, SI_TagLength 500 and
                                    ' SI_RollLen 500 give (300 - 500 + 500 + 50) / 500 = 0.7.
                                    If SI_RollLen > 0 Then
                                        Per = ((Supply_feet - SI_TagLength + SI_RollLen) + SI_RollLen * 0.1) / SI_RollLen
                                        Ptrcmd.Label5.Text = Per.ToString("N3")
                                        Ptrcmd.Label6.Text = Supply_feet.ToString("N0") & " ft"          'indicate the supply value not PC
                                        Ptrcmd.Label4.Text = SI_RollLen.ToString("N0") & " ft"          'indicate the supply value not PC
                                    Else
                                        Exit Sub
                                    End If
                                End If
                            Catch
                                Display("T RFID Div: " & str)
                            End Try
                            Try
                                Display("Supply Case")
                                ' Select Case takes the first range that matches, so a boundary
                                ' value of 1.01 reports "100" and 0.87 reports "90"; the 0.7 from
                                ' the example falls in 0.64 To 0.78 and shows "65". A Per outside
                                ' -20000 to 50000 updates no level, but the supply button is still
                                ' shown.
                                Select Case Per
                                    Case 1.01 To 50000
                                        SupplyDisplay("100")
                                    Case 0.87 To 1.01
                                        SupplyDisplay("90")
                                    Case 0.78 To 0.87
                                        SupplyDisplay("75")
                                    Case 0.64 To 0.78
                                        SupplyDisplay("65")
                                    Case 0.55 To 0.64
                                        SupplyDisplay("50")
                                    Case 0.41 To 0.55
                                        SupplyDisplay("40")
                                    Case 0.32 To 0.41
                                        SupplyDisplay("25")
                                    Case 0.28 To 0.32
                                        SupplyDisplay("15")
                                    Case 0.24 To 0.28
                                        SupplyDisplay("10")
                                    Case -0.05 To 0.24
                                        SupplyDisplay("5")
                                    Case -20000 To -0.05
                                        SupplyDisplay("0")
                                End Select
                                ToolStripButton3.Visible = True
                            Catch
                                Display("T RFID Case: " & str)
                            End Try

                        Case Else
                            Display("Err: " & str)
                    End Select
                Case "SIRES"        'new for DL9
                    Try

                        ' SI takes the second field of a "SIRES" reply and InterruptSI decodes it.
                        ' A missing field sets SI_Error instead.
                        SI_Error = False
                        SI = word(1)
                        InterruptSI()
                    Catch
                        Display("T Close Update")
                        SI_Error = True
                    End Try
                Case "RFIDUID"
                    sTagUID = word(1)
                    ' When LookUpUID succeeds and DL9 is off, no dialog is shown, and while
                    ' UIDBoot is set ClosedSIDecode is re-armed once. Otherwise the supply list is
                    ' loaded and TagUID is shown modally, so InterruptSI below runs only after
                    ' that dialog closes.
                    If LookUpUID() = True And DL9 = False Then
                        'check GUID exist
                        If UIDBoot Then
                            UIDBoot = False
                            ClosedSIDecode = True
                        End If
                    Else
                        LoadSupplyXML()
                        TagUID.ShowDialog()
                    End If
                    SI_Error = False
                    InterruptSI()

                Case "Read Failed"            'case for no tag
                    PendLenReq = False

                    ' Both spellings, with and without quotes, take the same path: three retries
                    ' through Timer7, then "31c" on the fourth failure, once FailCnt has reached
                    ' 3.
                    If FailCnt = 0 Or FailCnt = 1 Or FailCnt = 2 Then

                        PrinterClosed = False
                        FailCnt += 1
                        Timer7.Enabled = True        '4 seconds
                    Else
                        PrinterClosed = False
                        PtrErrDecode("31c")
                    End If
                Case """Read Failed"""
                    PendLenReq = False
                    If FailCnt = 0 Or FailCnt = 1 Or FailCnt = 2 Then
                        PrinterClosed = False
                        FailCnt += 1

                        Timer7.Enabled = True        '4 seconds
                    Else
                        PrinterClosed = False
                        PtrErrDecode("31c")
                    End If
                Case "R"
                    ' "R" replies carry a number and a flag. Only 8, 9 and 10 are used, and any
                    ' flag other than "1" is stored as off. BatDontUse set here feeds the shock
                    ' warning in InterruptSI.
                    If word(1) = "8" Then
                        If word(2) = "1" Then
                            EtherCardPresent = "1"
                        Else
                            EtherCardPresent = "0"
                        End If
                    ElseIf word(1) = "9" Then
                        If word(2) = "1" Then
                            BatDontUse = "1"
                        Else
                            BatDontUse = "0"
                        End If
                    ElseIf word(1) = "10" Then
                        If word(2) = "1" Then
                            SleepHeavy = 1
                        Else
                            SleepHeavy = 0
                        End If
                    End If
                Case Else
                    ' Unknown replies go to the top of the debug list, prefixed with "E1".
                    Debug.ListBox1.Items.Insert(0, "E1 " & str)
            End Select
        Catch ex As Exception
            Display("T Parsing" & str)
        End Try
    End Sub
    ''' <summary>
    ''' Boot is cleared on every call, but the decode runs only while ClosedSIDecode is set. That
    ''' flag is cleared at once, so one printer close or UID boot pass yields one decode.
    ''' </summary>
    Public Sub InterruptSI()

        Boot = False
        If ClosedSIDecode Then
            ClosedSIDecode = False
            Display("InterruptSI")

            ' Other windows get wParam 4 with lParam 1, followed by the SI string itself.
            PostMessage(HWND_BROADCAST, MessageS2QT, 4, 1)
            BS.PostString(HWND_BROADCAST, 0, 0, SI)

            setRibbonStr(SI_ribbon_name)
            initTrimSupply(SI, 20)
            LoadSupply(SI)

            FailCnt = 0

            ' The shock warning needs a battery present, either getShockWarning() or an "R,9,1"
            ' reply from the printer, and BatDisabled at 0.
            If BatteryIn And (getShockWarning() Or BatDontUse = "1") And BatDisabled = 0 Then
                ShockWarning.ShowDialog()
            End If

            ' The branches are checked in order. An unsupported driver shows NoSupport and opens
            ' the printer dialog with False. A roll width crossing 0.7 either way in continuous
            ' mode, such as prior 0.8 and now 0.6, reopens it with AutoDriver. A custom or
            ' matching ribbon or driver only shows RibbonChk, and any other mismatch reopens the
            ' dialog.
            If getDrvName() = My.Resources.NotSu Then
                NoSupport.Label3.Text = My.Resources.Ribbon + " " + SI_ribbon_name
                NoSupport.Label2.Text = My.Resources.Supply + " " + SI_FormatStr
                NoSupport.Label4.Text = SI_MatTypeStr
                NoSupport.ShowDialog()
                PrtList.Text = My.Resources.ApplyPDC
                PrinterDialog(False)
            ElseIf (SI_RollW <= 0.7 And SI_RollWPrior > 0.7 And getContinuous() = 1) Or (SI_RollW > 0.7 And SI_RollWPrior <= 0.7 And getContinuous() = 1) Then
                PrtList.Text = My.Resources.ApplyPDC
                PrinterDialog(AutoDriver)
            ElseIf SI_ribbon_name = My.Resources.Custom Or SI_driver_name = getDrvName() Or SI_driver_name = My.Resources.Custom1 Or SI_driver_name = My.Resources.Custom2 Or SI_driver_name = My.Resources.Custom3 Then
                If AutoDriver Then
                    RibbonChk.Label2.Text = SI_ribbon_name & " (" & My.Resources.auto_auto & ")"
                Else
                    RibbonChk.Label2.Text = SI_ribbon_name
                End If

                ' Places RibbonChk flush against the bottom-right corner of the primary screen
                ' before it is shown, and Timer11 is armed after it.
                RibbonChk.Location = New Point(Screen.PrimaryScreen.Bounds.Width - RibbonChk.Size.Width, Screen.PrimaryScreen.Bounds.Height - RibbonChk.Size.Height)
                LoadRibPic(SI_ribbon_name)
                RibbonChk.Show()
                Timer11.Enabled = True
            Else
                PrtList.Text = My.Resources.ApplyPDC
                PrinterDialog(AutoDriver)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Hides all eight error labels on PtrOff.
    ''' </summary>
    Public Sub HideAllPtrOffLabels()
        PtrOff.E01_02GapLabel.Visible = False
        PtrOff.E01_03RibLabel.Visible = False
        PtrOff.E01_LabelOutLabel.Visible = False
        PtrOff.E10_CutLabel.Visible = False

        PtrOff.EPrintHeadHotLabel.Visible = False
        PtrOff.ESystem1Label.Visible = False
        PtrOff.ESystem2Label.Visible = False
        PtrOff.EDL9Offline.Visible = False
    End Sub
End Class
