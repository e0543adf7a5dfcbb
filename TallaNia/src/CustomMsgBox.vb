''' <summary>
''' The message box used under an Arabic UI: callers set lbMessageBox and centre it and btnOK.
''' </summary>
Public Class CustomMsgBox
End Class
