''' <summary>
''' No Ethernet notice. Only Init's walk-through of the dialogs (Language Dialogs) shows it.
''' </summary>
Public Class NoEther
    Inherits OkNotice

    Public Sub New()
        Name = "NoEther"
        Text = "No Ethernet"
    End Sub
End Class
