''' <summary>
''' Ethernet notice. Only Init's walk-through of the dialogs (Language Dialogs) shows it.
''' </summary>
Public Class Ether
End Class
