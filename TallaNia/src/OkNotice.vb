''' <summary>
''' A notice with a title and an OK button and nothing else: the dialogs that only Init's
''' walk-through of the dialogs (Language Dialogs) shows derive from it and set their name and title.
''' </summary>
Public Class OkNotice
End Class
