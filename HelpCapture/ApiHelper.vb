' Turns a zero or null return from a native call into a Win32Exception carrying the last Win32
' error code, otherwise passing the value through.
Imports System.Runtime.InteropServices

Friend Class ApiHelper
    Friend Shared Function FailIfZero(ByVal returnValue As Integer) As Integer
        If returnValue = 0 Then
            Throw New System.ComponentModel.Win32Exception(Marshal.GetLastWin32Error())
        End If
        Return returnValue
    End Function
    ''' <summary>
    ''' The IntPtr overload handles calls that return a handle.
    ''' </summary>
    Friend Shared Function FailIfZero(ByVal returnValue As IntPtr) As IntPtr
        If returnValue = IntPtr.Zero Then
            Throw New System.ComponentModel.Win32Exception(Marshal.GetLastWin32Error())
        End If
        Return returnValue
    End Function
End Class
