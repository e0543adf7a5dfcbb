''' <summary>
''' Calibration: the printer measures the loaded supply when asked for its sensor.
''' </summary>
Public Class CalibPtr

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            TaltaLix.ComPort1.Write("~S,SENSOR" & vbCrLf)
        Catch
            TaltaLix.Display("T Calibrate")
        End Try
    End Sub
End Class
