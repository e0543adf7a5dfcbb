''' <summary>
''' Label1 tells whether the program being started suits the cut that is set (DSExt, DSNonExt).
''' </summary>
Public Class ExtDS
End Class
