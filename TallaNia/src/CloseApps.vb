''' <summary>
''' Label programs (TaltaLix.ProcessList) are running while the printer settings are about to
''' change: close them, or continue.
''' </summary>
Public Class CloseApps

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Each program is asked to close, so it can still offer to save its work.
        For Each Name As String In TaltaLix.ProcessList
            For Each Proc As Process In Process.GetProcessesByName(Name)
                Proc.CloseMainWindow()
            Next
        Next
        Me.Close()
    End Sub
End Class
