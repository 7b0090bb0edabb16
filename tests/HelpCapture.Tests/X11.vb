Imports System.Runtime.InteropServices

''' <summary>
''' Plain Xlib calls for the tests: windows of another X client, made on a display connection of
''' their own, and keys and buttons pressed through the X server (XTEST).
''' </summary>
Friend Module X11

    Friend Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal name As IntPtr) As IntPtr
    Friend Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal display As IntPtr) As Integer
    Friend Declare Function XDefaultRootWindow Lib "libX11.so.6" (ByVal display As IntPtr) As IntPtr
    Friend Declare Function XStoreName Lib "libX11.so.6" (ByVal display As IntPtr, ByVal w As IntPtr, ByVal name As String) As Integer
    Private Declare Function XInternAtom Lib "libX11.so.6" (ByVal display As IntPtr, ByVal name As String, ByVal onlyIfExists As Boolean) As IntPtr
    Private Declare Function XMapWindow Lib "libX11.so.6" (ByVal display As IntPtr, ByVal w As IntPtr) As Integer
    Friend Declare Function XSync Lib "libX11.so.6" (ByVal display As IntPtr, ByVal discard As Boolean) As Integer
    Private Declare Function XCreateSimpleWindow Lib "libX11.so.6" (ByVal display As IntPtr, ByVal parent As IntPtr, ByVal x As Integer, ByVal y As Integer,
        ByVal width As Integer, ByVal height As Integer, ByVal borderWidth As Integer, ByVal border As IntPtr, ByVal background As IntPtr) As IntPtr
    Private Declare Function XKeysymToKeycode Lib "libX11.so.6" (ByVal display As IntPtr, ByVal keysym As IntPtr) As Byte
    Private Declare Function XGrabKey Lib "libX11.so.6" (ByVal display As IntPtr, ByVal keycode As Integer, ByVal modifiers As Integer, ByVal grabWindow As IntPtr,
        ByVal ownerEvents As Boolean, ByVal pointerMode As Integer, ByVal keyboardMode As Integer) As Integer
    Private Declare Function XTestFakeKeyEvent Lib "libXtst.so.6" (ByVal display As IntPtr, ByVal keycode As Integer, ByVal isPress As Boolean, ByVal delay As IntPtr) As Integer
    Private Declare Function XTestFakeButtonEvent Lib "libXtst.so.6" (ByVal display As IntPtr, ByVal button As Integer, ByVal isPress As Boolean, ByVal delay As IntPtr) As Integer
    Private Declare Function XTestFakeMotionEvent Lib "libXtst.so.6" (ByVal display As IntPtr, ByVal screen As Integer, ByVal x As Integer, ByVal y As Integer, ByVal delay As IntPtr) As Integer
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

    ''' <summary>Grabs the key (keysym) with the modifiers (X masks) on the root window, as a hotkey does.</summary>
    Friend Sub GrabKey(display As IntPtr, keysym As Integer, modifiers As Integer)
        XGrabKey(display, XKeysymToKeycode(display, New IntPtr(keysym)), modifiers, XDefaultRootWindow(display), False, 1, 1)
        XSync(display, False)
    End Sub

    ''' <summary>Presses the keys (keysyms) in order and releases them the other way round.</summary>
    Friend Sub PressKeys(ParamArray keysyms() As Integer)
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        For Each keysym As Integer In keysyms
            XTestFakeKeyEvent(display, XKeysymToKeycode(display, New IntPtr(keysym)), True, IntPtr.Zero)
        Next
        For i As Integer = keysyms.Length - 1 To 0 Step -1
            XTestFakeKeyEvent(display, XKeysymToKeycode(display, New IntPtr(keysyms(i))), False, IntPtr.Zero)
        Next
        XCloseDisplay(display)
    End Sub

    ''' <summary>Moves the pointer to the screen point and clicks the left button there.</summary>
    Friend Sub Click(pt As Point)
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        XTestFakeMotionEvent(display, -1, pt.X, pt.Y, IntPtr.Zero)
        XTestFakeButtonEvent(display, 1, True, IntPtr.Zero)
        XTestFakeButtonEvent(display, 1, False, IntPtr.Zero)
        XCloseDisplay(display)
    End Sub

End Module
