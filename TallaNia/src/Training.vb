''' <summary>
''' Opens the manuals, videos, how-tos and label examples, as the Help menu does.
''' </summary>
Public Class Training

    ''' <summary>
    ''' Each button hands TaltaLix.FileSel a support folder and a filter, converted with CStr so
    ''' FileSel receives a String whatever type the filter member has.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        TaltaLix.FileSel(TaltaLix.SupportManualsPath, CStr(TaltaLix.PDFFilter))
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        TaltaLix.FileSel(TaltaLix.SupportVideosPath, CStr(TaltaLix.VideoFilter))
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        TaltaLix.FileSel(TaltaLix.SupportHowTosPath, CStr(TaltaLix.AllFilter))
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' The examples folder opens in Explorer through ShellChk, with no filter, and its path is
        ' appended unquoted after "/e, ".
        TaltaLix.ShellChk("explorer.exe /e, " & TaltaLix.SupportExamplesPath, 1)
    End Sub
End Class
