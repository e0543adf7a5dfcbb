''' <summary>
''' Battery driver change notice. Only Init's walk-through of the dialogs (Language Dialogs) shows it.
''' </summary>
Public Class BatteryDrvChg
End Class
