''' <summary>
''' Preferences for the supply read from the printer: Button6 sets the driver on its own when the
''' supply changes (TaltaLix.AutoDriver), Button7 reads the tag ID and asks for the part number
''' (TaltaLix.UIDEnable). TaltaLix.PtrSetUp disables both for DL9 printers.
''' </summary>
Public Class Pref

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        TaltaLix.AutoDriver = Not TaltaLix.AutoDriver
        ShowState()
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        TaltaLix.UIDEnable = Not TaltaLix.UIDEnable
        ShowState()
    End Sub

    Private Sub ShowState() Handles Me.VisibleChanged
        Button6.Text = "Automatic Driver: " & If(TaltaLix.AutoDriver, My.Resources.Enabled, My.Resources.Disabled)
        Button7.Text = "Supply Tag ID: " & If(TaltaLix.UIDEnable, My.Resources.Enabled, My.Resources.Disabled)
    End Sub
End Class
