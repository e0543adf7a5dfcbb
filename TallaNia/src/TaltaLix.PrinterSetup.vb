Imports System.IO.Ports
Imports System.Drawing.Printing
Imports System.Text
Imports System.Management
Imports System.Globalization

Partial Public Class TaltaLix
    Inherits System.Windows.Forms.Form

    Sub LoadRibPic(ByVal RibbonName As String)
        ' When DL9 is set the picture is hidden and the method returns early, so RibbonChk.Button1
        ' keeps whatever colour it had before.
        If DL9 = True Then
            PrtList.PictureBox1.Visible = False
            Exit Sub
        Else
            PrtList.PictureBox1.Visible = True
        End If
        ' Cases are compared in order against resource strings and the first match wins; any name
        ' that matches none of them, including an empty one, falls to the green image.
        Select Case RibbonName
            Case My.Resources.PremB
                PrtList.PictureBox1.Image = My.Resources.black_with_black
                RibbonChk.Button1.BackColor = System.Drawing.Color.DarkGray
            Case "Petro"
                PrtList.PictureBox1.Image = My.Resources.black_with_blue
                RibbonChk.Button1.BackColor = System.Drawing.Color.LightBlue
            Case My.Resources.ExChemResist
                PrtList.PictureBox1.Image = My.Resources.black_with_red
                RibbonChk.Button1.BackColor = System.Drawing.Color.IndianRed
            Case My.Resources.PremW
                PrtList.PictureBox1.Image = My.Resources.white_with_cardboard
                RibbonChk.Button1.BackColor = System.Drawing.Color.Tan
            Case My.Resources.PremC
                PrtList.PictureBox1.Image = My.Resources.red_with_cardboard
                RibbonChk.Button1.BackColor = System.Drawing.Color.Tan
            Case My.Resources.ShrinkT
                PrtList.PictureBox1.Image = My.Resources.black_with_orange
                RibbonChk.Button1.BackColor = System.Drawing.Color.LightSalmon
            Case Else
                PrtList.PictureBox1.Image = My.Resources.black_with_green
                RibbonChk.Button1.BackColor = System.Drawing.Color.LightGreen
        End Select

    End Sub
    Sub LoadPtrForm()
        Try
            Dim l1 As Integer, i As Integer
            l1 = 0
            RibbonList = getRibbonStr()
            Dim ribbons() As String = RibbonList.Split(",")
            ' Removing index 0 until Count reaches zero empties the list; l1 never changes, so
            ' this acts as a Clear.
            While l1 < PrtList.ComboBox2.Items.Count
                PrtList.ComboBox2.Items.RemoveAt(l1)
            End While
            i = 0
            ' Split always returns at least one element, even for an empty string, so the list is
            ' never empty and Items(0) below always exists.
            While i <= ribbons.Length() - 1
                PrtList.ComboBox2.Items.Add(ribbons(i))
                i = i + 1
            End While
            setRibbonStr(SI_ribbon_name)
            ' A saved ribbon name that is no longer offered falls back to the first entry instead
            ' of leaving free text in the box.
            If PrtList.ComboBox2.FindStringExact(SI_ribbon_name) = -1 Then
                PrtList.ComboBox2.Text = PrtList.ComboBox2.Items(0)
            Else
                PrtList.ComboBox2.Text = SI_ribbon_name
            End If
            l1 = 0
            DriverList = getDrvStr()
            Dim drivers() As String = DriverList.Split(",")
            While l1 < PrtList.ComboBox3.Items.Count
                PrtList.ComboBox3.Items.RemoveAt(l1)
            End While
            i = 0
            While i <= drivers.Length() - 1
                PrtList.ComboBox3.Items.Add(drivers(i))
                i = i + 1
            End While
            ' The driver shown depends on the ribbon: a Custom ribbon or a DL9 printer keeps the
            ' saved SI_driver_name, and any other case asks getDrvName.
            If PrtList.ComboBox2.Text = My.Resources.Custom Then
                PrtList.ComboBox3.Text = SI_driver_name
            ElseIf DL9 = False Then
                PrtList.ComboBox3.Text = getDrvName()
            Else
                PrtList.ComboBox3.Text = SI_driver_name
            End If

            l1 = 0
            While l1 < PrtList.ComboBox5.Items.Count
                PrtList.ComboBox5.Items.RemoveAt(l1)
            End While
            PrtList.ComboBox5.Items.Add(My.Resources.Y)
            PrtList.ComboBox5.Items.Add(My.Resources.N)
            PrtList.ComboBox5.Items.Add(My.Resources.Ext)
            l1 = 0
            While l1 < PrtList.ComboBox4.Items.Count
                PrtList.ComboBox4.Items.RemoveAt(l1)
            End While
            PrtList.ComboBox4.Items.Add(My.Resources.Continuous)
            PrtList.ComboBox4.Items.Add(My.Resources.BlackMark)
            PrtList.ComboBox4.Items.Add(My.Resources.DieCut)
            ' The media type is derived from the driver text: any of the four die-cut driver names
            ' selects DieCut, BlackMark or "MCTags" selects BlackMark, and every other driver
            ' selects Continuous.
            If PrtList.ComboBox3.Text = My.Resources.DieCut Or PrtList.ComboBox3.Text = My.Resources.DieCutLight _
            Or PrtList.ComboBox3.Text = My.Resources.DieCutExtraLight Or PrtList.ComboBox3.Text = My.Resources.DieCutMidLight Then
                PrtList.ComboBox4.Text = My.Resources.DieCut
            ElseIf PrtList.ComboBox3.Text = My.Resources.BlackMark Or PrtList.ComboBox3.Text = "MCTags" Then
                PrtList.ComboBox4.Text = My.Resources.BlackMark
            Else
                PrtList.ComboBox4.Text = My.Resources.Continuous
            End If

            If PrtList.ComboBox5.FindStringExact(SI_cut_name) = -1 Then
                PrtList.ComboBox5.Text = PrtList.ComboBox5.Items(0)
            Else
                PrtList.ComboBox5.Text = SI_cut_name
            End If
            ' Ext is only kept when the media is Continuous. For example, a saved Ext with a
            ' DieCut driver is reset to Y and Label5 is hidden.
            If PrtList.ComboBox5.Text = My.Resources.Ext Then
                If PrtList.ComboBox4.Text = My.Resources.Continuous Then
                    PrtList.Label5.Visible = True
                Else
                    PrtList.ComboBox5.Text = My.Resources.Y
                    PrtList.Label5.Visible = False
                End If
            Else
                PrtList.Label5.Visible = False
            End If
        Catch Ex As Exception
            ' Any failure in building the form is only reported through Display, so the combo
            ' boxes may be left partly filled.
            Display("T Supply form")
        End Try

    End Sub

    Sub ShellandWait(ByVal ProcessPath As String, ByVal Arg As String)
        Try
            Dim Proc1 = New System.Diagnostics.Process()
            Proc1.StartInfo.FileName = ProcessPath
            Proc1.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            Proc1.StartInfo.Arguments = Arg
            Proc1.Start()
            ' Blocks the calling thread, and therefore the UI, until the launched program exits.
            Proc1.WaitForExit()
            Proc1.Close()
        Catch
            If System.Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "ar" Then
                CustomMsgBox.lbMessageBox.Text = My.Resources.CouldNSP + " " + ProcessPath + " " + Arg
                CustomMsgBox.Text = My.Resources.ErrorEr
                ' Centres the OK button. For example, a 300-pixel form and a 75-pixel button give
                ' 112.5, which converts to 112 when it is assigned to the Integer Left.
                CustomMsgBox.btnOK.Left = (CustomMsgBox.Size.Width - CustomMsgBox.btnOK.Size.Width) / 2
                CustomMsgBox.ShowDialog()
            Else
                MessageBox.Show(My.Resources.CouldNSP + " " + ProcessPath + " " + Arg, " " + My.Resources.ErrorEr)
            End If
        End Try
    End Sub

    Function ShellandWaitHidden(ByVal ProcessPath As String, ByVal Arg As String) As Integer
        Dim Proc1 As Process
        Try
            Proc1 = New System.Diagnostics.Process()
            Proc1.StartInfo.FileName = ProcessPath
            Proc1.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            Proc1.StartInfo.Arguments = Arg
            Proc1.Start()
            Proc1.WaitForExit()
            ' The exit code is read before Close releases the process. If starting the process
            ' fails, the function result is never assigned and the caller receives 0.
            ShellandWaitHidden = Proc1.ExitCode
            Proc1.Close()
        Catch
            If System.Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "ar" Then
                CustomMsgBox.lbMessageBox.Text = My.Resources.CouldNSP + " " + ProcessPath + " " + Arg
                CustomMsgBox.Text = My.Resources.ErrorEr
                CustomMsgBox.btnOK.Left = (CustomMsgBox.Size.Width - CustomMsgBox.btnOK.Size.Width) / 2
                CustomMsgBox.ShowDialog()
            Else
                MessageBox.Show(My.Resources.CouldNSP + " " + ProcessPath + " " + Arg, " " + My.Resources.ErrorEr)
            End If
        End Try
    End Function

    Sub ShellChk(ByVal ProcessPath As String, ByVal AppWinStyle As Short)

        ' A Split result of length 2 means the marker text occurs exactly once in the path. The
        ' warning dialog is modal, but the program is still launched after it closes.
        If Split(ProcessPath, "DuraSuite.").Length = 2 And SI_cut_name <> My.Resources.Ext And getContinuous() = 1 _
            Then
            If DL9 = False Then
                ExtDS.Label1.Text = My.Resources.DSExt
                ExtDS.ShowDialog()
            End If
        ElseIf (Split(ProcessPath, " Templates").Length = 2 Or Split(ProcessPath, "OpenOffice.org").Length = 2 Or Split(ProcessPath, "QTLabel").Length = 2) And SI_cut_name = My.Resources.Ext Then

            ExtDS.Label1.Text = My.Resources.DSNonExt
            ExtDS.ShowDialog()

        End If
        Try
            ' Unlike ShellandWait, Shell does not wait for the program to exit.
            Shell(ProcessPath, CType(AppWinStyle, Microsoft.VisualBasic.AppWinStyle))
        Catch
            If System.Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "ar" Then
                CustomMsgBox.lbMessageBox.Text = My.Resources.CouldNSP + " " + ProcessPath + " "
                CustomMsgBox.Text = My.Resources.ErrorEr
                CustomMsgBox.btnOK.Left = (CustomMsgBox.Size.Width - CustomMsgBox.btnOK.Size.Width) / 2
                CustomMsgBox.ShowDialog()
            Else
                MessageBox.Show(My.Resources.CouldNSP + " " + ProcessPath, " " + My.Resources.ErrorEr)
            End If
        End Try
    End Sub
    Sub SetScreenSize()
        ' Only the width is taken from the primary screen; height and position are left unchanged.
        For Each scanScreen In Screen.AllScreens
            If scanScreen.Primary Then
                Me.Width = scanScreen.Bounds.Width
            End If
        Next scanScreen
    End Sub
    Function ObfWeek(ByVal Password As String) As Integer
        Dim CurDOW As Date
        Dim MonArray(11) As String
        Dim z() As String
        MonArray(0) = "Boy"
        MonArray(1) = "tom"
        MonArray(2) = "Cow"
        MonArray(3) = "tap"
        MonArray(4) = "Fox"
        MonArray(5) = "man"
        MonArray(6) = "Box"
        MonArray(7) = "run"
        MonArray(8) = "pop"
        MonArray(9) = "Row"
        MonArray(10) = "Hat"
        MonArray(11) = "wax"

        z = MonArray
        Dim x As Integer
        For x = -7 To 1
            CurDOW = System.DateTime.Now.AddDays(x)
            ' The "dMd" format writes day, month and day without leading zeros. For example, 5
            ' March gives "535", and z(Month - 1) maps months 1 to 12 onto indexes 0 to 11.
            If Password = z(CurDOW.Month - 1) + Obfuscate((CurDOW.ToString("dMd"))) Then
                ObfWeek = 1
                Exit Function
            End If
        Next
        ObfWeek = 0
    End Function
    Function Obfuscate(ByVal OrigText As String) As String

        Dim mString As Byte()
        Dim i As Integer

        mString = System.Text.Encoding.UTF8.GetBytes(OrigText)
        ' Each printable ASCII byte (32 to 126) is shifted up by (position Mod 31) + 1 and wrapped
        ' back into that range by subtracting 95. For example, "535" becomes "658" ('5'+1, '3'+2,
        ' '5'+3). Bytes outside that range, including multi-byte UTF-8, are left unchanged.
        For i = 0 To mString.Length - 1
            If mString(i) > 31 And mString(i) < 127 Then
                mString(i) = mString(i) + CByte(i Mod 31 + 1)
                If mString(i) > 126 Then mString(i) -= 95
            End If
        Next

        Obfuscate = System.Text.Encoding.UTF8.GetChars(mString)

    End Function
    Function DeOfuscate(ByVal OrigText As String) As String

        Dim mString As Byte()
        Dim i As Integer
        mString = System.Text.Encoding.UTF8.GetBytes(OrigText)
        For i = 0 To mString.Length - 1
            If mString(i) > 31 And mString(i) < 127 Then
                mString(i) = mString(i) - CByte(i Mod 31 + 1)
                If mString(i) < 32 Then mString(i) += 95
            End If
        Next

        DeOfuscate = System.Text.Encoding.UTF8.GetChars(mString)
    End Function
    Sub SwitchTemplates(ByVal PtrName As String)
        ' Both markers must each appear exactly once in the name to switch to the second set of
        ' menu items; any other name shows the first set.
        If Split(PtrName, "9000").Length = 2 And Split(PtrName, "Graphic").Length = 2 Then
            InchLabelToolStripMenuItem.Visible = False
            InchLabelToolStripMenuItem1.Visible = False
            InchLabelToolStripMenuItem2.Visible = False
            InchLabelToolStripMenuItem3.Visible = False
            InchLabelToolStripMenuItem4.Visible = False
            InchLabelToolStripMenuItem5.Visible = False
            BlankNoTextToolStripMenuItem.Visible = False
            BlankTextToolStripMenuItem.Visible = False
            ToolStripMenuItem11.Visible = True
            ToolStripMenuItem13.Visible = True
            ToolStripMenuItem14.Visible = True
            ToolStripMenuItem15.Visible = True
            LabProToolStripMenuItem.Visible = False
            ToolStripButton1.ToolTipText = My.Resources.DL9000Se
        Else
            InchLabelToolStripMenuItem.Visible = True
            InchLabelToolStripMenuItem1.Visible = True
            InchLabelToolStripMenuItem2.Visible = True
            InchLabelToolStripMenuItem3.Visible = True
            InchLabelToolStripMenuItem4.Visible = True
            InchLabelToolStripMenuItem5.Visible = True
            LabProToolStripMenuItem.Visible = True
            ToolStripMenuItem11.Visible = False
            ToolStripMenuItem13.Visible = False
            ToolStripMenuItem14.Visible = False
            ToolStripMenuItem15.Visible = False
            BlankNoTextToolStripMenuItem.Visible = True
            BlankTextToolStripMenuItem.Visible = True
            ToolStripButton1.ToolTipText = My.Resources.ToroSe
        End If
    End Sub
    Sub PtrChange()
        ' DefaultPrinterName returns "" when no valid default exists, so a stored non-empty name
        ' is then treated as changed.
        If DefPtrName <> DefaultPrinterName() Then
            PtrChg = True
        Else
            PtrChg = False
        End If
    End Sub
    Sub DefPtrToggle(ByVal PtrName As String)
        Dim PL As String, c As Integer
        c = 0
        ClearPrinterList()
        Printers()
        ' Activates the printer listed after PtrName and wraps to the first entry when PtrName is
        ' last. c is incremented before the comparison, so Items(c) is the following entry.
        ' ClosedSIDecode records whether that printer's name contains "Toro" once. If PtrName is
        ' not found, nothing is activated and PtrChg keeps its old value.
        While c < PrtList.ComboBox1.Items.Count
            PL = PrtList.ComboBox1.Items(c)
            c += 1
            If PtrName = PL And c = PrtList.ComboBox1.Items.Count Then
                If Split(PrtList.ComboBox1.Items(0), "Toro").Length = 2 Then
                    ClosedSIDecode = True
                Else
                    ClosedSIDecode = False
                End If
                PtrChg = True
                PtrSetActive(PrtList.ComboBox1.Items(0))
            ElseIf PtrName = PL Then
                If Split(PrtList.ComboBox1.Items(c), "Toro").Length = 2 Then
                    ClosedSIDecode = True
                Else
                    ClosedSIDecode = False
                End If
                PtrChg = True
                PtrSetActive(PrtList.ComboBox1.Items(c))
            End If
        End While
        Display("Tog: PtrChg-" + CStr(PtrChg))
    End Sub
    Sub SetPtrICON(ByVal PtrName)
        If MultiPrinters = True Then
            ' The decision uses DefPtrName, not the argument. The "(Copy" case is tested first
            ' because such a name would also pass the next test. With only one printer, just the
            ' button is hidden and DL9 keeps its previous value.
            If Split(DefPtrName, "9000").Length = 2 And Split(DefPtrName, "Graphic").Length = 2 And Split(DefPtrName, "(Copy").Length = 2 Then

                ToolStripButton7.Text = "DL9 1"
                ToolStripButton7.Visible = True
                Pref.Button7.Enabled = False
                DL9 = True
            ElseIf Split(DefPtrName, "9000").Length = 2 And Split(DefPtrName, "Graphic").Length = 2 Then

                ToolStripButton7.Text = "DL9"
                ToolStripButton7.Visible = True
                Pref.Button7.Enabled = False
                DL9 = True
            ElseIf Split(DefPtrName, "Toro").Length = 2 And Split(DefPtrName, "Graphic").Length = 2 Then

                ToolStripButton7.Text = "Toro"
                ToolStripButton7.Visible = True
                ' Pref.Button7 is only ever enabled here, and only when ReboSystem is False;
                ' otherwise it keeps its current state.
                If ReboSystem = False Then
                    Pref.Button7.Enabled = True
                End If
                DL9 = False
            Else

                ToolStripButton7.Text = "Toro"
                ToolStripButton7.Visible = True
                If ReboSystem = False Then
                    Pref.Button7.Enabled = True
                End If
                DL9 = False
            End If
        Else
            ToolStripButton7.Visible = False
        End If
    End Sub
    Sub PtrSetUp(ByVal PtrName As String)
        ClearPrinterList()
        Printers()
        ' MultiPrinters is only set to True here, never reset, so once several printers have been
        ' seen it stays True for later calls.
        If PrtList.ComboBox1.Items.Count > 1 Then
            MultiPrinters = True
        End If
        ' SetPtrICON must run before the DL9 test below, because it is what sets DL9 for this
        ' printer.
        SetPtrICON(PtrName)
        DefPtrDrvName = DefPrinterDriverName(PtrName)
        SwitchTemplates(PtrName)
        PtrIconOn(PrinterStatus(PtrName))
        If DL9 = True Then

            ToolStripButton3.Visible = False
            Pref.Button6.Enabled = False
            ' On the DL9 path a fixed "n" command followed by CR LF is written to ComPort2, and
            ' the port-related and printer-option controls are disabled.
            ComPort2.Write("n" + vbCrLf)
            PrtList.Button7.Enabled = False
            PrtList.GroupBox2.Enabled = False
            PrtList.GroupBox4.Enabled = False
            PrtList.Button4.Enabled = False
            ToolStripButton8.Visible = False
            ToolStripMenuItem8.Visible = False
        Else
            ' The QLabel button and menu item are only re-shown when the button's text is
            ' "QLabel"; otherwise they keep whatever visibility they already had.
            If ToolStripButton8.Text = "QLabel" Then
                ToolStripButton8.Visible = True
                ToolStripMenuItem8.Visible = True
            End If
            ToolStripButton3.Visible = True
            Pref.Button6.Enabled = True
            PrtList.Button7.Enabled = True
            PrtList.GroupBox2.Enabled = True
            PrtList.GroupBox4.Enabled = True
            PrtList.Button4.Enabled = True
        End If

    End Sub
    Public Shared Function DefaultPrinterName() As String
        ' A new PrinterSettings refers to the system default printer; IsValid is False when there
        ' is none, and "" is returned in that case.
        Dim settings As New PrinterSettings()
        Try
            If settings.IsValid Then
                Return settings.PrinterName
            Else
                Return ""
            End If
        Catch ex As Exception
            If System.Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "ar" Then
                CustomMsgBox.lbMessageBox.Text = My.Resources.DefaultEx
                CustomMsgBox.btnOK.Left = (CustomMsgBox.Size.Width - CustomMsgBox.btnOK.Size.Width) / 2
                CustomMsgBox.ShowDialog()
            Else
                MsgBox(My.Resources.DefaultEx)
            End If
            ' After an error is reported, "" is returned, the same value as when there is no valid
            ' default.
            Return ""
        Finally
            settings = Nothing
        End Try
    End Function
End Class
