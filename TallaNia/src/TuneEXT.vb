''' <summary>
''' External tune notice. Only Init's walk-through of the dialogs (Language Dialogs) shows it.
''' </summary>
Public Class TuneEXT
    Inherits OkNotice

    Public Sub New()
        Name = "TuneEXT"
        Text = "Tune External"
    End Sub
End Class
