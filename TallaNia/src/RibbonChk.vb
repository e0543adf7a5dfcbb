''' <summary>
''' Stops Timer11, resets PrtList text from resources, opens PrinterDialog(False), then closes this
''' form.
''' </summary>
Public Class RibbonChk
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        TaltaLix.Timer11.Enabled = False
        PrtList.Text = My.Resources.PrinterSet
        TaltaLix.PrinterDialog(False) '27Sep13
        Me.Close()
        Exit Sub
    End Sub
End Class
