''' <summary>
''' Asks for the roll width before the label program starts on a DL9 printer.
''' </summary>
Public Class DL9Width

    Private Sub DL9Width_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The widths are added once, as the form is first shown.
        If ComboBox1.Items.Count = 0 Then TaltaLix.LoadDL9Width()
    End Sub
End Class
