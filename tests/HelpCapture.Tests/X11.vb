Imports System.Runtime.InteropServices

''' <summary>
''' Plain Xlib calls for the tests: windows of another X client, made on a display connection of
''' their own.
''' </summary>
Friend Module X11

    Friend Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal name As IntPtr) As IntPtr
    Friend Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal display As IntPtr) As Integer
    Friend Declare Function XDefaultRootWindow Lib "libX11.so.6" (ByVal display As IntPtr) As IntPtr
    Friend Declare Function XStoreName Lib "libX11.so.6" (ByVal display As IntPtr, ByVal w As IntPtr, ByVal name As String) As Integer
    Friend Declare Function XInternAtom Lib "libX11.so.6" (ByVal display As IntPtr, ByVal name As String, ByVal onlyIfExists As Boolean) As IntPtr
    Friend Declare Function XMapWindow Lib "libX11.so.6" (ByVal display As IntPtr, ByVal w As IntPtr) As Integer
    Friend Declare Function XSync Lib "libX11.so.6" (ByVal display As IntPtr, ByVal discard As Boolean) As Integer
    Private Declare Function XCreateSimpleWindow Lib "libX11.so.6" (ByVal display As IntPtr, ByVal parent As IntPtr, ByVal x As Integer, ByVal y As Integer,
        ByVal width As Integer, ByVal height As Integer, ByVal borderWidth As Integer, ByVal border As IntPtr, ByVal background As IntPtr) As IntPtr
    Private Declare Function XChangeProperty Lib "libX11.so.6" (ByVal display As IntPtr, ByVal w As IntPtr, ByVal [property] As IntPtr, ByVal type As IntPtr,
        ByVal format As Integer, ByVal mode As Integer, ByVal data As IntPtr(), ByVal count As Integer) As Integer

    ''' <summary>A window at the given place within parent, mapped.</summary>
    Friend Function CreateWindow(display As IntPtr, parent As IntPtr, bounds As Rectangle) As IntPtr
        Dim w As IntPtr = XCreateSimpleWindow(display, parent, bounds.X, bounds.Y, bounds.Width, bounds.Height, 0, IntPtr.Zero, IntPtr.Zero)
        XMapWindow(display, w)
        Return w
    End Function

    ''' <summary>Marks a window as a window manager marks the program's window it manages.</summary>
    Friend Sub SetWmState(display As IntPtr, w As IntPtr)
        Dim wmState As IntPtr = XInternAtom(display, "WM_STATE", False)
        XChangeProperty(display, w, wmState, wmState, 32, 0, {New IntPtr(1), IntPtr.Zero}, 2)
    End Sub

End Module
