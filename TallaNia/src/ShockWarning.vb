''' <summary>
''' Warns that the loaded supply must not be printed on battery power.
''' </summary>
Public Class ShockWarning
End Class
