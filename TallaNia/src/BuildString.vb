''' <summary>
''' The string channel between the shell and QT over registered window messages. A string goes
''' out one byte a message: MSG_ST carries the first byte, MSG_CONT each byte after it and MSG_END
''' the terminating 0, the order that QT's own BuildString reads. Incoming MSG_ST, MSG_CONT and
''' MSG_END all come to i, which collects bytes until the 0 and then raises StringOK.
''' </summary>
Public Class BuildString

    Private Declare Function RegisterWindowMessageA Lib "user32.dll" (ByVal lpString As String) As Integer
    Private Declare Function PostMessageA Lib "user32.dll" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    Public Event StringOK(ByVal Result As String)

    Private Shared Registered As New List(Of String)
    Private Received As New List(Of Byte)
    Private MessageS As Integer = RegisterWindowMessage("MSG_ST")
    Private MessageC As Integer = RegisterWindowMessage("MSG_CONT")
    Private MessageE As Integer = RegisterWindowMessage("MSG_END")

    ''' <summary>
    ''' Where there is no user32 (Mono on Linux) each name still gets its own number from the
    ''' registered range, valid in this process only, so no window message matches another.
    ''' </summary>
    Friend Shared Function RegisterWindowMessage(ByVal lpString As String) As Integer
        Try
            Return RegisterWindowMessageA(lpString)
        Catch ex As Exception When TypeOf ex Is DllNotFoundException Or TypeOf ex Is EntryPointNotFoundException
            SyncLock Registered
                If Not Registered.Contains(lpString) Then Registered.Add(lpString)
                Return &HC000 + Registered.IndexOf(lpString)
            End SyncLock
        End Try
    End Function

    ''' <summary>
    ''' Returns 0, as a failed post does, where there is no user32 to post through.
    ''' </summary>
    Friend Shared Function PostMessage(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
        Try
            Return PostMessageA(hwnd, wMsg, wParam, lParam)
        Catch ex As Exception When TypeOf ex Is DllNotFoundException Or TypeOf ex Is EntryPointNotFoundException
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Posts s to hwnd byte by byte (UTF-8), each message with wParam w; MSG_END carries l, the
    ''' terminator, which the callers pass as 0.
    ''' </summary>
    Public Sub PostString(ByVal hwnd As Integer, ByVal w As Integer, ByVal l As Integer, ByVal s As String)
        Dim bytes() As Byte = System.Text.Encoding.UTF8.GetBytes(s)
        For n As Integer = 0 To bytes.Length - 1
            Post(hwnd, If(n = 0, MessageS, MessageC), w, bytes(n))
        Next
        Post(hwnd, MessageE, w, l)
    End Sub

    Protected Overridable Sub Post(ByVal hwnd As Integer, ByVal msg As Integer, ByVal w As Integer, ByVal l As Integer)
        PostMessage(hwnd, msg, w, l)
    End Sub

    ''' <summary>
    ''' Takes the low byte of one incoming message; a 0 ends the string.
    ''' </summary>
    Public Sub i(ByVal lParam As IntPtr)
        Dim b As Byte = CByte(lParam.ToInt64 And &HFF)
        If b <> 0 Then
            Received.Add(b)
        Else
            Dim s As String = System.Text.Encoding.UTF8.GetString(Received.ToArray)
            Received.Clear()
            RaiseEvent StringOK(s)
        End If
    End Sub

End Class
