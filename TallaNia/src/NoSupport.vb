''' <summary>
''' The supply that the printer reports has no driver for the loaded ribbon; Label3, Label2 and
''' Label4 name the ribbon, the supply and its material.
''' </summary>
Public Class NoSupport
End Class
