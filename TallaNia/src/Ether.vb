''' <summary>
''' Ethernet notice. Only Init's walk-through of the dialogs (Language Dialogs) shows it.
''' </summary>
Public Class Ether
    Inherits OkNotice

    Public Sub New()
        Name = "Ether"
        Text = "Ethernet"
    End Sub
End Class
