''' <summary>
''' A maintenance form in which each button writes one text command, ended by CR/LF, to one of two
''' serial ports owned by TaltaLix. ComPort1 takes the "~"-prefixed commands and Comport2 the
''' single-letter ones. The handlers share no state of their own. TaltaLix.UIDEnable and
''' TaltaLix.SleepHeavy only decide which command or port a handler uses.
''' </summary>
Public Class Debug

    Private Const HWND_BROADCAST = &HFFFFL
    Declare Function PostMessage Lib "user32.dll" Alias "PostMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Long) As Integer

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        'Request Status and UID
        TaltaLix.ComPort1.Write("~S,STATUSREQ" & vbCrLf)
        ' Sleeping blocks the UI thread, so the status request is written 300 ms before the next
        ' command, and the final RFID request follows after another 200 or 300 ms.
        Threading.Thread.Sleep(300)
        ' With UIDEnable set, the RFID UID request is sent; otherwise "SIRD" is sent, with a
        ' longer pause before the last write.
        If TaltaLix.UIDEnable Then
            TaltaLix.ComPort1.Write("~S,RFIDUID" & vbCrLf)
            Threading.Thread.Sleep(200)
        Else
            TaltaLix.ComPort1.Write("SIRD" & vbCrLf)
            Threading.Thread.Sleep(300)
        End If
        TaltaLix.ComPort1.Write("~S,RFIDREQ" & vbCrLf)
      
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()

    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        TaltaLix.ComPort1.Write("~S,RESET" & vbCrLf)
        

    End Sub
 
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        'request printer firmware level
        TaltaLix.ComPort1.Write("~B" & vbCrLf)

    End Sub

    Private Sub Button39_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button39.Click
        'get battery debug
        TaltaLix.Comport2.Write("B" & vbCrLf)

    End Sub

    Private Sub Button33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button33.Click
        'request power board firmware
        TaltaLix.comport2.Write("V" & vbCrLf)

    End Sub

    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button22.Click
        ' A nonzero SleepHeavy sends the feed as "r" on Comport2; zero sends "~S,FEED" on
        ' ComPort1.
        If TaltaLix.SleepHeavy <> 0 Then
            TaltaLix.Comport2.Write("r" & vbCrLf)
        Else
            TaltaLix.ComPort1.Write("~S,FEED" & vbCrLf)
        End If

    End Sub

    Private Sub Button40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button40.Click
        'Battery Tune
        TaltaLix.Comport2.Write("t" & vbCrLf)

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Passes the fixed tool path and the argument 1 to TaltaLix.ShellChk.
        TaltaLix.ShellChk("c:\JallaVo\Shell\Maintenance\DownLoadTool.exe", 1)

    End Sub
End Class
