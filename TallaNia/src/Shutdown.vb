''' <summary>
''' Shut down, restart or log off the station.
''' </summary>
Public Class Shutdown

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
        CloseSystem(TaltaLix.CloseOptions.Shutdown)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
        CloseSystem(TaltaLix.CloseOptions.Reboot)
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
        CloseSystem(TaltaLix.CloseOptions.LogingOff)
    End Sub

    ''' <summary>
    ''' The power board is told first ("o"), once, as the application's own Shutdown does; where
    ''' the system refuses, as under Mono, the Debug list says so and the station runs on.
    ''' </summary>
    Friend Shared Sub CloseSystem(ByVal co As TaltaLix.CloseOptions)
        Try
            If TaltaLix.ShutdownState = False Then
                TaltaLix.ShutdownState = True
                TaltaLix.ComPort2.Write("o" & vbCrLf)
            End If
        Catch
            TaltaLix.Display("T Shutdown COM2")
        End Try
        Try
            TaltaLix.ExitSystem.CloseWindows(co)
        Catch
            TaltaLix.Display("T Shutdown")
        End Try
    End Sub
End Class
