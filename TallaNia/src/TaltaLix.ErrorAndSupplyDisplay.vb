' Turns printer status codes and supply-level strings from the printer into the main form's
' toolbar icons and tooltips and into the PtrOff error window, and sends short follow-up commands
' back over ComPort2. PtrErrDecode sorts a code into ready ("00"), busy-like ("50", "20") or
' error, and updates the shared PrinterError, SupplyError and ErrType fields. It then fills in the
' picture, labels and message for that code. SupplyDisplay picks a supply icon from a percentage
' string, does nothing while SupplyError is set, and passes the "0" level to PtrErrDecode as code
' "31c". Both methods catch every exception and only log it through Display.
Imports System
Imports System.IO.Ports
Imports System.Threading
Imports System.Net.Sockets
Imports System.Management
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Partial Public Class TaltaLix
    Inherits System.Windows.Forms.Form


    '*******PtrErrDecode*******
    Sub PtrErrDecode(ByVal str As String)
        ' Each call starts from a clean slate: the three Clear flags are reset and the NoSupport,
        ' PrtList and Supply windows are closed before the new code is looked at, so only the case
        ' that matches this code can set ClearFF or ClearSR again.
        Try
            ClearFF = False
            ClearSR = False
            ClearPFF = False
            NoSupport.Close()
            PrtList.Close()
            Supply.Close()

            ' Re-enabled on every call, whatever the code turns out to be.
            PtrOff.Button3.Enabled = True

            ' "00" is the ready state: both error flags are cleared, the supply button is shown
            ' again and the PtrOff window is dismissed.
            If str = "00" Then
                ToolStripButton3.Visible = True
                ToolStripButton1.Image = My.Resources.ptron.ToBitmap
                PrinterError = False
                SupplyError = False
                PtrOff.Close()
            Else
                ' "50" and "20" also clear both error flags and close PtrOff, but they hide the
                ' supply button instead of showing it.
                If (str = "50" Or str = "20") Then
                    ToolStripButton1.Image = My.Resources.ptron.ToBitmap
                    ToolStripButton3.Visible = False
                    PrinterError = False
                    SupplyError = False
                    PtrOff.Close()
                Else
                    ' Any other code, including an unknown one, counts as an error: a pending
                    ' length request is dropped, Timer6 stops, and both icons switch to their off
                    ' and empty images before the latch check below runs.
                    PendLenReq = False
                    Timer6.Enabled = False
                    ToolStripButton1.Image = My.Resources.ptroff1.ToBitmap
                    ToolStripButton3.Image = My.Resources.supplymt.ToBitmap
                    SupplyError = True
                    PrinterError = True
                End If
            End If
            ' Logs the new code next to the stored one, so the log also shows codes that the latch
            ' below rejects.
            Display("1 Current " + str + " Previous " + ErrType + " SErr " + SupplyError.ToString)

            ' Latch: once ErrType holds an error code, a different error code is ignored until a
            ' ready ("00") or busy ("50"/"20") code arrives. For example, with ErrType "03" and
            ' str "31", SupplyError is True and the codes differ, so the method exits and ErrType
            ' stays "03". The icon changes and flag resets above have already happened by then,
            ' and a repeat of the stored code passes and is redrawn.
            If Not (ErrType = "00" Or ErrType = "50" Or ErrType = "20") And (SupplyError Or PrinterError) And Not (str = ErrType) Then
                Exit Sub
            End If
            ' From here the code is accepted; clearing all PtrOff labels first means each case
            ' only has to show the labels it needs.
            ErrType = str
            Display("1 UpdatedErr " + ErrType)
            HideAllPtrOffLabels()
            ' ClearFF is set only for "01", "03" and "10"; "00", "04", "20", "50", "62", "OffLine"
            ' and unrecognised codes set neither flag, and every other listed code sets ClearSR.
            Select Case str
                Case "00"
                    ToolStripButton1.ToolTipText = My.Resources.PrinterR
                Case "01"
                    ' "01" shows the same ribbon picture and text as "03", but it also marks a
                    ' supply error and switches the supply icon to empty; PtrOff.Button1 is made
                    ' visible only for these two codes.
                    ClearFF = True
                    PtrOff.Button1.Visible = True
                    PtrOff.PictureBox1.Image = My.Resources.E01_03Rib
                    PtrOff.E01_03RibLabel.Parent = PtrOff.PictureBox1
                    PtrOff.E01_03RibLabel.Text = My.Resources.E01_03RibText
                    PtrOff.E01_03RibLabel.Visible = True
                    ToolStripButton3.Image = My.Resources.supplymt.ToBitmap
                    SupplyError = True
                    DispErr(My.Resources.SupplyO)
                Case "02"
                    ClearSR = True
                    PtrOff.PictureBox1.Image = My.Resources.E01_02Gap
                    PtrOff.E01_02GapLabel.Parent = PtrOff.PictureBox1
                    PtrOff.E01_02GapLabel.Text = My.Resources.E01_02GapText
                    PtrOff.E01_02GapLabel.Visible = True
                    DispErr(My.Resources.InsertCalibrate)
                Case "01,02,"
                    ' The combined string "01,02," is handled exactly like "02", not like "01", so
                    ' no supply error is added for it here.
                    ClearSR = True
                    PtrOff.PictureBox1.Image = My.Resources.E01_02Gap
                    PtrOff.E01_02GapLabel.Parent = PtrOff.PictureBox1
                    PtrOff.E01_02GapLabel.Text = My.Resources.E01_02GapText
                    PtrOff.E01_02GapLabel.Visible = True
                    DispErr(My.Resources.InsertCalibrate)
                Case "03"
                    ClearFF = True
                    PtrOff.Button1.Visible = True
                    PtrOff.PictureBox1.Image = My.Resources.E01_03Rib
                    PtrOff.E01_03RibLabel.Parent = PtrOff.PictureBox1
                    PtrOff.E01_03RibLabel.Text = My.Resources.E01_03RibText
                    PtrOff.E01_03RibLabel.Visible = True
                    DispErr(My.Resources.RibbonO)
                Case "04"
                    ' "04" only shows the picture and puts the same message into both tooltips and
                    ' Label1; it does not call DispErr.
                    PtrOff.PictureBox1.Image = My.Resources.E04_HeadUp
                    ToolStripButton1.ToolTipText = My.Resources.PrintHO
                    ToolStripButton3.ToolTipText = My.Resources.PrintHO
                    PtrOff.Label1.Text = My.Resources.PrintHO
                Case "05"
                    ClearSR = True
                    PtrOff.PictureBox1.Image = My.Resources.ESystem
                    PtrOff.ESystem1Label.Parent = PtrOff.PictureBox1
                    PtrOff.ESystem1Label.Text = My.Resources.EsystemText1
                    PtrOff.ESystem1Label.Visible = True
                    PtrOff.ESystem2Label.Parent = PtrOff.PictureBox1
                    PtrOff.ESystem2Label.Text = My.Resources.EsystemText2
                    PtrOff.ESystem2Label.Visible = True
                    DispErr(My.Resources.RewinderF)
                Case "06"
                    ClearSR = True
                    DispErr(My.Resources.MemoryF)
                Case "07"
                    ClearSR = True
                    DispErr(My.Resources.FilenameNF)
                Case "08"
                    ClearSR = True
                    DispErr(My.Resources.FilenameD)
                Case "09"
                    ClearSR = True
                    DispErr(My.Resources.SyntaxE)
                Case "10"
                    ClearFF = True
                    PtrOff.PictureBox1.Image = My.Resources.E10_Cut
                    ToolStripButton1.ToolTipText = My.Resources.CutterJ
                    PtrOff.E10_CutLabel.Parent = PtrOff.PictureBox1
                    PtrOff.E10_CutLabel.Text = My.Resources.E10_CutText
                    PtrOff.E10_CutLabel.Visible = True
                    DispErr(My.Resources.CutterJ)
                Case "11"
                    ClearSR = True
                    DispErr(My.Resources.NoCF)
                ' "20" is accepted but changes nothing more, because the earlier branch already
                ' hid the supply button and cleared the errors.
                Case "20"
                Case "21"
                    ClearSR = True
                    DispErr(My.Resources.SettingM)
                Case "22"
                    ClearSR = True
                    DispErr(My.Resources.KeyboardM)
                Case "30"
                    ClearSR = True
                    PtrOff.PictureBox1.Image = My.Resources.ESystem
                    PtrOff.ESystem1Label.Parent = PtrOff.PictureBox1
                    PtrOff.ESystem1Label.Text = My.Resources.EsystemText1
                    PtrOff.ESystem1Label.Visible = True
                    PtrOff.ESystem2Label.Parent = PtrOff.PictureBox1
                    PtrOff.ESystem2Label.Text = My.Resources.EsystemText2
                    PtrOff.ESystem2Label.Visible = True
                    ToolStripButton3.Image = My.Resources.supplymt.ToBitmap
                    SupplyError = True
                    DispErr(My.Resources.SystemE)
                Case "31"
                    ' "31", "39" and "31c" share the label-out picture and write their message to
                    ' Label1 and the tooltips instead of calling DispErr. Each also sends "m"
                    ' followed by CR LF on ComPort2, and a failed write ends in the Catch below.
                    ClearSR = True
                    PtrOff.PictureBox1.Image = My.Resources.E01_LabelOut
                    PtrOff.E01_LabelOutLabel.Parent = PtrOff.PictureBox1
                    PtrOff.E01_LabelOutLabel.Text = My.Resources.E01_LabelOutText
                    PtrOff.E01_LabelOutLabel.Visible = True

                    ToolStripButton3.Image = My.Resources.supplymt.ToBitmap
                    SupplyError = True
                    PtrOff.Label1.Text = My.Resources.LoadS1
                    ToolStripButton1.ToolTipText = My.Resources.LoadS1
                    ToolStripButton3.ToolTipText = My.Resources.LoadS1


                    ComPort2.Write("m" + vbCr + vbLf)
                Case "39"
                    ClearSR = True
                    PtrOff.PictureBox1.Image = My.Resources.E01_LabelOut
                    PtrOff.E01_LabelOutLabel.Parent = PtrOff.PictureBox1
                    PtrOff.E01_LabelOutLabel.Text = My.Resources.E01_LabelOutText
                    PtrOff.E01_LabelOutLabel.Visible = True

                    ToolStripButton3.Image = My.Resources.supplymt.ToBitmap
                    SupplyError = True
                    ' Appends the code, so "39" shows as the LoadS1 text followed by "_39", which
                    ' tells it apart from "31" in the window.
                    PtrOff.Label1.Text = My.Resources.LoadS1 + "_" + str
                    ToolStripButton1.ToolTipText = My.Resources.LoadS1
                    ToolStripButton3.ToolTipText = My.Resources.LoadS1

                    ComPort2.Write("m" + vbCr + vbLf)

                Case "31c"
                    ' "31c" uses the LoadS texts rather than LoadS1; SupplyDisplay raises it when
                    ' the level reads "0", and the Case Else below also stores it as ErrType.
                    ClearSR = True
                    PtrOff.PictureBox1.Image = My.Resources.E01_LabelOut
                    PtrOff.E01_LabelOutLabel.Parent = PtrOff.PictureBox1
                    PtrOff.E01_LabelOutLabel.Text = My.Resources.E01_LabelOutText
                    PtrOff.E01_LabelOutLabel.Visible = True

                    ToolStripButton3.Image = My.Resources.supplymt.ToBitmap
                    SupplyError = True
                    ToolStripButton1.ToolTipText = My.Resources.LoadS
                    ToolStripButton3.ToolTipText = My.Resources.LoadS
                    PtrOff.Label1.Text = My.Resources.LoadS
                    ComPort2.Write("m" + vbCr + vbLf)
                Case "32"
                    ClearSR = True
                    PtrOff.PictureBox1.Image = My.Resources.E01_LabelOut
                    PtrOff.E01_LabelOutLabel.Parent = PtrOff.PictureBox1
                    PtrOff.E01_LabelOutLabel.Text = My.Resources.E01_LabelOutText
                    PtrOff.E01_LabelOutLabel.Visible = True
                    ToolStripButton3.Image = My.Resources.supplymt.ToBitmap
                    SupplyError = True
                    ToolStripButton3.ToolTipText = My.Resources.InvalidSp

                    DispErr(My.Resources.InvalidSp)
                Case "50"
                    ' "50" only sets the tooltip, because the earlier branch already cleared the
                    ' errors and closed PtrOff.
                    ToolStripButton1.ToolTipText = My.Resources.PrinterB
                Case "62"
                    PtrOff.PictureBox1.Image = My.Resources.EPrintHeadHot
                    PtrOff.EPrintHeadHotLabel.Parent = PtrOff.PictureBox1
                    PtrOff.EPrintHeadHotLabel.Text = My.Resources.EPrintHeadHotText
                    PtrOff.EPrintHeadHotLabel.Visible = True
                    DispErr(My.Resources.PrinterOH)
                Case "OffLine"
                    ' "OffLine" shows its own picture and label and sets neither Clear flag.
                    PtrOff.PictureBox1.Image = My.Resources.EDL9Offline

                    PtrOff.EDL9Offline.Parent = PtrOff.PictureBox1
                    PtrOff.EDL9Offline.Text = My.Resources.EDL9OfflineText
                    PtrOff.EDL9Offline.Visible = True
                    DispErr(My.Resources.DL9POff)
                Case "34", "35", "36", "37", "38", "40", "41"

                    ' These codes share the system picture, and the code is appended both to the
                    ' first label and to the DispErr text; for example, str "36" gives
                    ' EsystemText1 + "_36" and Undefined + "36".
                    ClearSR = True
                    PtrOff.PictureBox1.Image = My.Resources.ESystem
                    PtrOff.ESystem1Label.Parent = PtrOff.PictureBox1
                    PtrOff.ESystem1Label.Text = My.Resources.EsystemText1 + "_" + str
                    PtrOff.ESystem1Label.Visible = True
                    PtrOff.ESystem2Label.Parent = PtrOff.PictureBox1
                    PtrOff.ESystem2Label.Text = My.Resources.EsystemText2
                    PtrOff.ESystem2Label.Visible = True
                    DispErr(My.Resources.Undefined + str)
                Case Else
                    ' An unrecognised code has already set both error flags above and shows no
                    ' picture or label. Storing "31c" as ErrType means a later "31c" passes the
                    ' latch, while any other error code is blocked until a ready or busy code
                    ' arrives.
                    ErrType = "31c"
                    Display("T ErrDec " + str)
            End Select

        Catch
            ' Any exception, including one from a ComPort2 write or a PtrOff control, ends the
            ' call with only a log line; whatever state was set before the failure stays as it is.
            Display("T ErrDec " + str)
        End Try


    End Sub
    '*********SupplyDiplay*******
    Sub SupplyDisplay(ByVal str As String)
        Try
            ' Skipped entirely while SupplyError is set; within this file only the "00", "50" and
            ' "20" codes clear it, so supply levels are ignored for as long as an error is
            ' latched.
            If (Not SupplyError) Then
                ' Only the exact strings listed are recognised; any other value, such as "80" or "
                ' 50", leaves the icon unchanged and sends nothing.
                Select Case str
                    Case "100"
                        ToolStripButton3.Image = My.Resources.supplyfull.ToBitmap
                        ToolStripButton3.ToolTipText = My.Resources.SupPercent100
                        ' Levels 25 and above answer with "n", 15 and 10 answer with "M", and 5
                        ' answers with "m", each followed by CR LF.
                        ComPort2.Write("n" + vbCr + vbLf)
                    Case "90"
                        ToolStripButton3.Image = My.Resources.supply90.ToBitmap
                        ToolStripButton3.ToolTipText = My.Resources.SupPercent90
                        ComPort2.Write("n" + vbCr + vbLf)
                    Case "75"
                        ToolStripButton3.Image = My.Resources.supply75.ToBitmap
                        ToolStripButton3.ToolTipText = My.Resources.SupPercent75
                        ComPort2.Write("n" + vbCr + vbLf)
                    Case "65"
                        ToolStripButton3.Image = My.Resources.supply65.ToBitmap
                        ToolStripButton3.ToolTipText = My.Resources.SupPercent65
                        ComPort2.Write("n" + vbCr + vbLf)
                    Case "50"
                        ToolStripButton3.Image = My.Resources.supply50.ToBitmap
                        ToolStripButton3.ToolTipText = My.Resources.SupPercent50
                        ComPort2.Write("n" + vbCr + vbLf)
                    Case "40"
                        ToolStripButton3.Image = My.Resources.supply40.ToBitmap
                        ToolStripButton3.ToolTipText = My.Resources.SupPercent40
                        ComPort2.Write("n" + vbCr + vbLf)
                    Case "25"
                        ToolStripButton3.Image = My.Resources.supply25.ToBitmap
                        ToolStripButton3.ToolTipText = My.Resources.SupPercent25

                        ComPort2.Write("n" + vbCr + vbLf)
                    Case "15"
                        ToolStripButton3.Image = My.Resources.supply15.ToBitmap
                        ToolStripButton3.ToolTipText = My.Resources.SupPercent15
                        ComPort2.Write("M" + vbCr + vbLf)
                    Case "10"
                        ' "10" reuses the supply5 image, so 10 % and 5 % look the same on the
                        ' button but keep separate tooltips.
                        ToolStripButton3.Image = My.Resources.supply5.ToBitmap
                        ToolStripButton3.ToolTipText = My.Resources.SupPercent10
                        ComPort2.Write("M" + vbCr + vbLf)
                    Case "5"
                        ToolStripButton3.Image = My.Resources.supply5.ToBitmap
                        ToolStripButton3.ToolTipText = My.Resources.SupPercent5
                        ComPort2.Write("m" + vbCr + vbLf)
                    Case "0"
                        ' An empty supply is treated as the label-out error: PtrErrDecode("31c")
                        ' sets SupplyError and switches the icons, and if the latch lets it
                        ' through it sends "m" itself, so later level updates are skipped until a
                        ' ready code arrives.
                        PtrErrDecode("31c")
                End Select
            End If
        Catch
            ' Any failure, such as a write on a closed port, is only logged, and the icon keeps
            ' whatever state it had reached.
            Display("T Supply%")
        End Try

    End Sub

End Class
