''' <summary>
''' A form of manual controls for two serial ports held in the shared TaltaLix object. Almost every
''' button handler writes one fixed text command, ending in CR LF, to ComPort1 or ComPort2. Separate
''' handlers open and close each port and show its state in Label1 or Label2. The write handlers do
''' not check IsOpen, so they rely on the port already being open, either from those buttons or from
''' other code. A few handlers read or change shared TaltaLix flags (UIDEnable, SleepHeavy,
''' DebugHex), so this form and other users of TaltaLix see the same state.
''' </summary>
Public Class PtrCmd

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Each ComPort1 command is written as plain text with vbCrLf appended, so the terminator
        ' is part of every command string sent from this form.
        TaltaLix.ComPort1.Write("~S,RFIDREQ" & vbCrLf)
    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        ' Sends the same setting as Button12 with the last field 0 instead of 1, so the two
        ' buttons form an off/on pair.
        TaltaLix.ComPort1.Write("^XSET,USBETHERNET,0" & vbCrLf)
    End Sub

    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        ' Closing the form leaves both ports in whatever state they are in, because ports are held
        ' by TaltaLix and not by this form.
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        TaltaLix.ComPort1.Write("~S,RESET" & vbCrLf)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        TaltaLix.ComPort1.Write("~S,STATUSREQ" & vbCrLf)
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        TaltaLix.ComPort1.Write("~B" & vbCrLf)
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        TaltaLix.ComPort1.Write("~S,PAUSE" & vbCrLf)
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        TaltaLix.ComPort1.Write("~S,UNPAUSE" & vbCrLf)
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        TaltaLix.ComPort1.Write("~S,CANCEL" & vbCrLf)
    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        ' Both G-buttons send their command, wait, then send the same SENSOR request as Button14,
        ' so every G change is followed by a readback request.
        TaltaLix.ComPort1.Write("^G0" & vbCrLf)
        ' Sleep runs on the UI thread, so the form freezes for 200 ms and the SENSOR request is
        ' only written after that gap.
        System.Threading.Thread.Sleep(200)
        TaltaLix.ComPort1.Write("~S,SENSOR" & vbCrLf)
    End Sub

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        TaltaLix.ComPort1.Write("^G1" & vbCrLf)
        System.Threading.Thread.Sleep(200)
        TaltaLix.ComPort1.Write("~S,SENSOR" & vbCrLf)
    End Sub

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        TaltaLix.ComPort1.Write("~S,SENSOR" & vbCrLf)
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        TaltaLix.ComPort1.Write("^XSET,USBETHERNET,1" & vbCrLf)
    End Sub

    Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click
        ' ComPort2 commands are single characters, and case matters because the text is sent
        ' unchanged: for example "s" here and "S" from Button34 are separate commands.
        TaltaLix.ComPort2.Write("s" & vbCrLf)
    End Sub

    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TaltaLix.ComPort2.Write("o" & vbCrLf)
    End Sub

    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button22.Click
        TaltaLix.ComPort2.Write("r" & vbCrLf)
    End Sub

    Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button21.Click
        If Not TaltaLix.ComPort2.IsOpen Then
            Try
                ' Opening is tried only when the port is closed, so a second click on an open port
                ' does nothing.
                TaltaLix.ComPort2.Open()
                Label2.Text = "PCB COM2 open"
                ' Discarding both buffers right after Open drops any bytes left over from before
                ' this open, so later reads start clean. The label is set before this, so if a
                ' discard throws, the label already says open while Display reports the failure.
                TaltaLix.ComPort2.DiscardInBuffer()
                TaltaLix.ComPort2.DiscardOutBuffer()
            Catch
                ' The bare Catch catches every exception. On failure it reports only this short
                ' tag through TaltaLix.Display and leaves Label2 unchanged.
                TaltaLix.Display("COM2 Open")
            End Try
        End If
    End Sub

    Private Sub Button20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button20.Click
        TaltaLix.ComPort2.Write("y" & vbCrLf)
    End Sub

    Private Sub Button19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button19.Click
        TaltaLix.ComPort2.Write("b" & vbCrLf)
    End Sub

    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        TaltaLix.ComPort2.Write("v" & vbCrLf)
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        If TaltaLix.ComPort1.IsOpen Then
            Try
                ' Close runs only when IsOpen is true. After a failed close, Label1 keeps its old
                ' text and the error goes through Display.
                TaltaLix.ComPort1.Close()
                Label1.Text = "Godex COM1 closed"
            Catch
                TaltaLix.Display("COM1 Close")
            End Try
        End If
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        If Not TaltaLix.ComPort1.IsOpen Then
            Try
                TaltaLix.ComPort1.Open()
                Label1.Text = "Godex COM1 open"
                ' Same order as the COM2 open: open, update the label, then clear stale input and
                ' output.
                TaltaLix.ComPort1.DiscardInBuffer()
                TaltaLix.ComPort1.DiscardOutBuffer()
            Catch
                TaltaLix.Display("COM1 Open")
            End Try
        End If

    End Sub

    Private Sub Button23_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
        If TaltaLix.ComPort2.IsOpen Then
            Try
                TaltaLix.ComPort2.Close()
                Label2.Text = "PCB COM2 closed"
            Catch
                TaltaLix.Display("COM2 Closed")
            End Try
        End If
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        ' Testing is a form shown through its default instance, so repeated clicks reuse that
        ' instance until it is closed.
        Testing.Show()
    End Sub

    Private Sub Button28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button28.Click
        ' The written payload is fixed: a 20-character string after "SIWR,", with no input taken
        ' from the form.
        TaltaLix.ComPort1.Write("SIWR,01010101010101010101" & vbCrLf)
    End Sub

    Private Sub Button29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button29.Click
        ' UIDEnable picks which of two read requests goes to ComPort1. Each branch then blocks the
        ' UI for 200 ms, the same as the sensor buttons.
        If (TaltaLix.UIDEnable = True) Then
            TaltaLix.ComPort1.Write("~S,RFIDUID" & vbCrLf)
            System.Threading.Thread.Sleep(200)
        Else
            TaltaLix.ComPort1.Write("SIRD" & vbCrLf)
            System.Threading.Thread.Sleep(200)
        End If
    End Sub

    Private Sub Button30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button30.Click
        TaltaLix.ComPort1.Write("~S,FEED" & vbCrLf)
    End Sub

    Private Sub Button27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button27.Click
        ' When SleepHeavy is False the click does nothing at all and shows no message.
        If (TaltaLix.SleepHeavy) Then
            TaltaLix.ComPort2.Write("p" & vbCrLf)
        End If
    End Sub

    Private Sub Button31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button31.Click
        If (TaltaLix.SleepHeavy) Then
            ' Uppercase "P" is the counterpart of Button27's lowercase "p", and it is guarded by
            ' the same SleepHeavy flag.
            TaltaLix.ComPort2.Write("P" & vbCrLf)
        End If
    End Sub

    Private Sub Button33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button33.Click
        TaltaLix.ComPort2.Write("V" & vbCrLf)
    End Sub

    Private Sub Button34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button34.Click
        TaltaLix.ComPort2.Write("S" & vbCrLf)
    End Sub

    Private Sub Button35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button35.Click
        TaltaLix.ComPort2.Write("M" & vbCrLf)
    End Sub

    Private Sub Button36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button36.Click
        TaltaLix.ComPort2.Write("m" & vbCrLf)
    End Sub

    Private Sub Button37_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button37.Click
        TaltaLix.ComPort2.Write("o" & vbCrLf)
    End Sub

    Private Sub Button38_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button38.Click
        TaltaLix.ComPort2.Write("k" & vbCrLf)
    End Sub

    Private Sub Button39_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button39.Click
        TaltaLix.ComPort2.Write("B" & vbCrLf)
    End Sub

    Private Sub Button40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button40.Click
        TaltaLix.ComPort2.Write("t" & vbCrLf)
    End Sub

    Private Sub Button41_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button41.Click
        TaltaLix.ComPort2.Write("n" & vbCrLf)
    End Sub

    Private Sub Button42_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button42.Click
        ' The digit commands do not follow button numbering: Button25 sends "6" and Button5 sends
        ' "5", so check the string before renumbering or moving buttons.
        TaltaLix.ComPort2.Write("0" & vbCrLf)
    End Sub

    Private Sub Button43_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button43.Click
        TaltaLix.ComPort2.Write("1" & vbCrLf)
    End Sub

    Private Sub Button44_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button44.Click
        TaltaLix.ComPort2.Write("2" & vbCrLf)
    End Sub

    Private Sub Button45_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button45.Click
        TaltaLix.ComPort2.Write("3" & vbCrLf)
    End Sub

    Private Sub Button47_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button47.Click
        TaltaLix.ComPort2.Write("4" & vbCrLf)
    End Sub

    Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click
        TaltaLix.ComPort2.Write("6" & vbCrLf)
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        TaltaLix.ComPort2.Write("5" & vbCrLf)
    End Sub

    Private Sub Button26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button26.Click
        TaltaLix.ComPort1.Write("^M13" & vbCrLf)
    End Sub

    Private Sub Button46_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button46.Click
        TaltaLix.ComPort1.Write("^B13" & vbCrLf)
    End Sub

    Private Sub Button48_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button48.Click
        ' Flips the shared flag, the same as DebugHex = Not DebugHex. Each click toggles it, and
        ' no label shows the current value.
        If (TaltaLix.DebugHex = True) Then
            TaltaLix.DebugHex = False
        Else
            TaltaLix.DebugHex = True
        End If
    End Sub

    Private Sub Button49_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button49.Click
        TaltaLix.ComPort1.Write("~HFCM,1" & vbCrLf)
    End Sub

    Private Sub Button50_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button50.Click
        TaltaLix.ComPort1.Write("^AD" & vbCrLf)
    End Sub

    Private Sub Button51_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button51.Click
        ' Sends whatever is typed in TextBox1 unchanged, plus CR LF, to ComPort1. An empty box
        ' sends just the CR LF, and nothing checks the text first.
        TaltaLix.ComPort1.Write(Me.TextBox1.Text & vbCrLf)
    End Sub

End Class
