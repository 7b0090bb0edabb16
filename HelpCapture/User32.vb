Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' user32 declarations used by the capture code, with the small wrappers that turn Windows
''' structures into Rectangle values. Handles kept as Integer follow the callers, which pass
''' CInt(Me.Handle) and menu handles as Integer.
''' </summary>
Module User32

    ''' <summary>
    ''' MENUITEMINFO.fMask bit asking for fType and dwTypeData, and the fType value of a text item.
    ''' </summary>
    Public Const MIIM_TYPE As Integer = &H10
    Public Const MFT_STRING As Integer = &H0

    ' GetWindow commands and the GetAncestor flag for the top-level window.
    Public Const GW_HWNDNEXT As Integer = 2
    Public Const GW_CHILD As Integer = 5
    Public Const GA_ROOT As Integer = 2

    <StructLayout(LayoutKind.Sequential)> _
    Public Structure CURSORINFO
        Public cbSize As Integer
        Public flags As Integer
        Public hCursor As IntPtr
        Public ptScreenPos As Point
    End Structure

    <StructLayout(LayoutKind.Sequential)> _
    Public Structure ICONINFO
        Public fIcon As Boolean
        Public xHotspot As Integer
        Public yHotspot As Integer
        Public hbmMask As IntPtr
        Public hbmColor As IntPtr
    End Structure

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
    Public Structure MENUITEMINFO
        Public cbSize As Integer
        Public fMask As Integer
        Public fType As Integer
        Public fState As Integer
        Public wID As Integer
        Public hSubMenu As IntPtr
        Public hbmpChecked As IntPtr
        Public hbmpUnchecked As IntPtr
        Public dwItemData As IntPtr
        Public dwTypeData As String
        Public cch As Integer
        Public hbmpItem As IntPtr
    End Structure

    ''' <summary>
    ''' Windows RECT: right and bottom are edges, not a size.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    Public Declare Function GetDesktopWindow Lib "user32" () As IntPtr
    Public Declare Function GetForegroundWindow Lib "user32" () As IntPtr
    Public Declare Function GetDC Lib "user32" (ByVal hWnd As IntPtr) As IntPtr
    Public Declare Function GetWindowDC Lib "user32" (ByVal hWnd As IntPtr) As IntPtr
    Public Declare Function ReleaseDC Lib "user32" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    Public Declare Function GetCursorInfo Lib "user32" (ByRef pci As CURSORINFO) As Boolean
    Public Declare Function CopyIcon Lib "user32" (ByVal hIcon As IntPtr) As IntPtr
    Public Declare Function GetIconInfo Lib "user32" (ByVal hIcon As IntPtr, ByRef piconinfo As ICONINFO) As Boolean
    Public Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

    Public Declare Function GetMenu Lib "user32" (ByVal hWnd As Integer) As Integer
    Public Declare Function GetMenuItemCount Lib "user32" (ByVal hMenu As Integer) As Integer
    Public Declare Function GetSubMenu Lib "user32" (ByVal hMenu As Integer, ByVal nPos As Integer) As Integer
    Public Declare Auto Function GetMenuItemInfo Lib "user32" (ByVal hMenu As Integer, ByVal uItem As Integer, ByVal fByPosition As Boolean, ByRef lpmii As MENUITEMINFO) As Boolean

    ' RegisterHotKey takes the window handle as IntPtr; UnregisterHotKey is reached through the
    ' wrapper below, because its callers pass the handle as Integer.
    Public Declare Function RegisterHotkey Lib "user32" Alias "RegisterHotKey" (ByVal hWnd As IntPtr, ByVal id As Integer, ByVal fsModifiers As Integer, ByVal vk As Integer) As Boolean
    Private Declare Function UnregisterHotKeyApi Lib "user32" Alias "UnregisterHotKey" (ByVal hWnd As IntPtr, ByVal id As Integer) As Boolean

    Public Declare Auto Function GetWindowText Lib "user32" (ByVal hWnd As IntPtr, ByVal lpString As StringBuilder, ByVal nMaxCount As Integer) As Integer
    Public Declare Auto Function GetClassName Lib "user32" (ByVal hWnd As IntPtr, ByVal lpClassName As StringBuilder, ByVal nMaxCount As Integer) As Integer
    Public Declare Function GetWindow Lib "user32" (ByVal hWnd As IntPtr, ByVal uCmd As Integer) As IntPtr
    Public Declare Function GetAncestor Lib "user32" (ByVal hWnd As IntPtr, ByVal gaFlags As Integer) As IntPtr

    Private Declare Function GetWindowRect Lib "user32" (ByVal hWnd As IntPtr, ByRef lpRect As RECT) As Boolean
    Private Declare Function GetClientRect Lib "user32" (ByVal hWnd As IntPtr, ByRef lpRect As RECT) As Boolean
    Private Declare Function ClientToScreen Lib "user32" (ByVal hWnd As IntPtr, ByRef lpPoint As Point) As Boolean
    Private Declare Function WindowFromPointApi Lib "user32" Alias "WindowFromPoint" (ByVal Point As Point) As IntPtr

    ''' <summary>
    ''' The window's outer rectangle, frame included, in screen coordinates. Empty when the call
    ''' fails, for example for a handle that no longer names a window.
    ''' </summary>
    Public Function GetWindowRectangle(ByVal hWnd As IntPtr) As Rectangle
        Dim r As RECT
        If Not GetWindowRect(hWnd, r) Then Return Rectangle.Empty
        Return Rectangle.FromLTRB(r.Left, r.Top, r.Right, r.Bottom)
    End Function

    ''' <summary>
    ''' The client area in screen coordinates (GetClientRect alone gives its size at 0,0).
    ''' </summary>
    Public Function GetClientRectangle(ByVal hWnd As IntPtr) As Rectangle
        Dim r As RECT
        Dim pt As Point = Point.Empty
        If Not GetClientRect(hWnd, r) OrElse Not ClientToScreen(hWnd, pt) Then Return Rectangle.Empty
        Return New Rectangle(pt.X, pt.Y, r.Right - r.Left, r.Bottom - r.Top)
    End Function

    ''' <summary>
    ''' The deepest visible window under the screen point.
    ''' </summary>
    Public Function WindowFromPoint(ByVal x As Integer, ByVal y As Integer) As IntPtr
        Return WindowFromPointApi(New Point(x, y))
    End Function

    Public Function UnregisterHotkey(ByVal hWnd As Integer, ByVal id As Integer) As Boolean
        Return UnregisterHotKeyApi(New IntPtr(hWnd), id)
    End Function

End Module
