''' <summary>
''' Printer custom driver notice. Only Init's walk-through of the dialogs (Language Dialogs) shows it.
''' </summary>
Public Class PrinterCustDrv
    Inherits OkNotice

    Public Sub New()
        Name = "PrinterCustDrv"
        Text = "Printer Custom Driver"
    End Sub
End Class
