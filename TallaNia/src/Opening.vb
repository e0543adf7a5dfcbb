''' <summary>
''' Opening notice. Only Init's walk-through of the dialogs (Language Dialogs) shows it.
''' </summary>
Public Class Opening
    Inherits OkNotice

    Public Sub New()
        Name = "Opening"
        Text = "Opening"
    End Sub
End Class
