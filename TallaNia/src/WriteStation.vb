''' <summary>
''' The supply shown at the station that marks cartridges. TaltaLix.SupplyDiag fills it; Read
''' decodes the current supply code again and shows the code.
''' </summary>
Public Class WriteStation

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            TaltaLix.LoadSupply(TaltaLix.SI)
            TaltaLix.SupplyDiag()
            Label11.Text = TaltaLix.SI
        Catch
            TaltaLix.Display("T WriteStation")
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
