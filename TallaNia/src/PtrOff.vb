Public Class PtrOff
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Checks the flags in the order ClearFF, ClearPFF, ClearSR, and only the first one that is
    ''' True acts; each path writes printer commands to ComPort1, sets ClosedSIDecode, starts Timer8
    ''' and closes the form, and with no flag set the form just closes.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            If TaltaLix.ClearFF Then
                '**** PRINT OptraS 2.2 SDL DECODE WAS HANGING
                TaltaLix.ComPort1.Write("~S,FEED" & vbCrLf)
                ' Sleep blocks the UI thread for one second after the feed command, before
                ' decoding is flagged and Timer8 restarts.
                Threading.Thread.Sleep(1000)
                TaltaLix.ClosedSIDecode = True
                TaltaLix.Timer8.Enabled = True
                Me.Close()
            ElseIf TaltaLix.ClearPFF Then
                'NEED UNPAUSE IN OPTRA V2.4 (SDL DECODE ?) ?
                TaltaLix.ComPort1.Write("~S,UNPAUSE" & vbCrLf)
                ' UNPAUSE is written before FEED, with a 200 ms gap between the two writes.
                Threading.Thread.Sleep(200)
                TaltaLix.ComPort1.Write("~S,FEED" & vbCrLf)
                Threading.Thread.Sleep(1000)
                TaltaLix.ClosedSIDecode = True
                TaltaLix.Timer8.Enabled = True
                Me.Close()
            ElseIf TaltaLix.ClearSR Then
                ' The job is cancelled before RESET is written, and this path then waits 4000 ms,
                ' the longest pause of the three.
                TaltaLix.PtrCancelJob()
                TaltaLix.ComPort1.Write("~S,RESET" & vbCrLf)
                Threading.Thread.Sleep(4000)
                TaltaLix.ClosedSIDecode = True
                TaltaLix.Timer8.Enabled = True
                Me.Close()
            Else : Me.Close()
            End If
        Catch
            ' Any exception in a branch lands here, so Me.Close may not run and the form can stay
            ' open.
            TaltaLix.Display("T PtrOff")
        End Try
        Me.Button1.Visible = False
    End Sub
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub
    Private Sub PtrOff_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
    ''' <summary>
    ''' Cancels the print job; with SleepHeavy nonzero it writes "p" and "P" to ComPort2 around the
    ''' cancel, unless DL9 is True, then restarts decoding through Timer8, otherwise it resets
    ''' ComPort1 first.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            If TaltaLix.SleepHeavy <> 0 Then
                ' 1 X 3P51 + X'S
                ' 1 X 3P50 + X'S
                If TaltaLix.DL9 = False Then
                    TaltaLix.ComPort2.Write("p" & vbCrLf)
                    Threading.Thread.Sleep(1500)
                End If
                TaltaLix.PtrCancelJob()
                If TaltaLix.DL9 = False Then
                    Threading.Thread.Sleep(500)
                    TaltaLix.ComPort2.Write("P" & vbCrLf)
                End If
                Threading.Thread.Sleep(1000)
                TaltaLix.ClosedSIDecode = True
                TaltaLix.Timer8.Enabled = True
            Else
                If TaltaLix.DL9 = False Then
                    ' RESET is sent twice, each followed by a 500 ms pause.
                    TaltaLix.ComPort1.Write("~S,RESET" & vbCrLf)
                    Threading.Thread.Sleep(500)
                    TaltaLix.ComPort1.Write("~S,RESET" & vbCrLf)
                    Threading.Thread.Sleep(500)
                End If
                TaltaLix.PtrCancelJob()
            End If
        Catch
            ' The form still closes below even when the cancel fails.
            TaltaLix.Display("T CancelJob")
        End Try
        Me.Close()
        Me.Button1.Visible = False
    End Sub
End Class
