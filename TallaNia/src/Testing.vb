''' <summary>
''' Keypad counter test: TaltaLix.DisplayCnt shows the count of "c" reports in Label1.
''' </summary>
Public Class Testing

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
