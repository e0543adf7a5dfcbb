''' <summary>
''' Asks for the part number of a supply tag the station does not know yet. TaltaLix.LoadSupplyXML
''' fills the list; OK records the tag under the chosen part number and takes its supply code.
''' </summary>
Public Class TagUID

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        TaltaLix.ApplyUID()
        Me.Close()
    End Sub
End Class
