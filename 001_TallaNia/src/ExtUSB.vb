''' <summary>
''' External USB notice. Only Init's walk-through of the dialogs (Language Dialogs) shows it.
''' </summary>
Public Class ExtUSB
End Class
