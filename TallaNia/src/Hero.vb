''' <summary>
''' Two button handlers write fixed command strings, each ending in CR+LF, to TaltaLix.ComPort1;
''' nothing is read back, and the load handler is empty.
''' </summary>
Public Class Hero

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        TaltaLix.ComPort1.Write("~S,RESET" + vbCrLf)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        TaltaLix.ComPort1.Write("^XSET,RFIDDETECT" + vbCrLf)
    End Sub

    Private Sub Hero_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
