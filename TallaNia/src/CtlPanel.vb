''' <summary>
''' Control panel notice. Only Init's walk-through of the dialogs (Language Dialogs) shows it.
''' </summary>
Public Class CtlPanel
    Inherits OkNotice

    Public Sub New()
        Name = "CtlPanel"
        Text = "Control Panel"
    End Sub
End Class
