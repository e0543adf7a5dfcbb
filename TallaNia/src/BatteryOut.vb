''' <summary>
''' Low-battery notice that BatDisplay shows (b1) without blocking the bar and closes again (b0).
''' </summary>
Public Class BatteryOut

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
