Imports System.Runtime.InteropServices

''' <summary>
''' Custom marshaler that the supplyc string getters name: reads the NUL-terminated UTF-8 char*
''' the library returns. The library owns that memory, so nothing is freed here.
''' </summary>
Public Class MarshalPtrToUtf8
    Implements ICustomMarshaler

    Private Shared ReadOnly Instance As New MarshalPtrToUtf8

    Public Shared Function GetInstance(ByVal cookie As String) As ICustomMarshaler
        Return Instance
    End Function

    Public Function MarshalNativeToManaged(ByVal pNativeData As IntPtr) As Object Implements ICustomMarshaler.MarshalNativeToManaged
        If pNativeData = IntPtr.Zero Then Return Nothing
        Dim n As Integer = 0
        While Marshal.ReadByte(pNativeData, n) <> 0
            n += 1
        End While
        Dim bytes(n - 1) As Byte
        Marshal.Copy(pNativeData, bytes, 0, n)
        Return System.Text.Encoding.UTF8.GetString(bytes)
    End Function

    Public Function MarshalManagedToNative(ByVal ManagedObj As Object) As IntPtr Implements ICustomMarshaler.MarshalManagedToNative
        Throw New NotSupportedException()
    End Function

    Public Sub CleanUpNativeData(ByVal pNativeData As IntPtr) Implements ICustomMarshaler.CleanUpNativeData
    End Sub

    Public Sub CleanUpManagedData(ByVal ManagedObj As Object) Implements ICustomMarshaler.CleanUpManagedData
    End Sub

    Public Function GetNativeDataSize() As Integer Implements ICustomMarshaler.GetNativeDataSize
        Return -1
    End Function

End Class
