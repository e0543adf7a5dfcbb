''' <summary>
''' External USB notice. Only Init's walk-through of the dialogs (Language Dialogs) shows it.
''' </summary>
Public Class ExtUSB
    Inherits OkNotice

    Public Sub New()
        Name = "ExtUSB"
        Text = "External USB"
    End Sub
End Class
