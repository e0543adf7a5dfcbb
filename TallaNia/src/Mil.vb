''' <summary>
''' On a military station (REG OS\Mil = "1") the LabelForge button offers the MC Tags templates
''' beside LabelForge.
''' </summary>
Public Class Mil

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
        TaltaLix.ToolStripMenuItem6.PerformClick()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
        TaltaLix.LaunchBarcodeApp(TaltaLix.ToolStripButton2.ToolTipText)
    End Sub
End Class
