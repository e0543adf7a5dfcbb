''' <summary>
''' Opening notice. Only Init's walk-through of the dialogs (Language Dialogs) shows it.
''' </summary>
Public Class Opening
End Class
