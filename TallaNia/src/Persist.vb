''' <summary>
''' Shown before a settings program opens: while the system is write protected its changes are
''' lost at restart.
''' </summary>
Public Class Persist
End Class
