''' <summary>
''' The loaded supply: TaltaLix.SupplyDiag fills the labels before it is shown.
''' </summary>
Public Class Supply
End Class
