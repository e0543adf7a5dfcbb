''' <summary>
''' Declares the QFonts class, which holds no members of its own.
''' </summary>
Public Class QFonts
End Class
