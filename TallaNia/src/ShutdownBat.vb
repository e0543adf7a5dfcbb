''' <summary>
''' The power board reports ("S") that the battery is running out: connect power, or shut down.
''' </summary>
Public Class ShutdownBat

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
        Shutdown.CloseSystem(TaltaLix.CloseOptions.Shutdown)
    End Sub
End Class
