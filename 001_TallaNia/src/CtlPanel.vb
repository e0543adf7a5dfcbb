''' <summary>
''' Control panel notice. Only Init's walk-through of the dialogs (Language Dialogs) shows it.
''' </summary>
Public Class CtlPanel
End Class
