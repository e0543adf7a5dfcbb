''' <summary>
''' Battery driver change notice. Only Init's walk-through of the dialogs (Language Dialogs) shows it.
''' </summary>
Public Class BatteryDrvChg
    Inherits OkNotice

    Public Sub New()
        Name = "BatteryDrvChg"
        Text = "Battery Driver Change"
    End Sub
End Class
