''' <summary>
''' Printer custom driver notice. Only Init's walk-through of the dialogs (Language Dialogs) shows it.
''' </summary>
Public Class PrinterCustDrv
End Class
