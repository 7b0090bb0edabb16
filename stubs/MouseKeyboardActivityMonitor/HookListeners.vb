' Stand-in for MouseKeyboardActivityMonitor's hook listeners on this host: they see the key and button releases of the whole X display (GlobalHooker).

''' <summary>
''' Common part of the listeners: Enabled subscribes to and unsubscribes from the hooker.
''' </summary>
Public MustInherit Class BaseHookListener
    Implements IDisposable

    Private mHooker As WinApi.GlobalHooker
    Private mEnabled As Boolean

    Protected Sub New(ByVal Hooker As WinApi.GlobalHooker)
        mHooker = Hooker
    End Sub

    Public Property Enabled() As Boolean
        Get
            Return mEnabled
        End Get
        Set(ByVal Value As Boolean)
            If Value = mEnabled Then Return
            If Value Then
                mHooker.Subscribe(AddressOf ProcessMessage)
            Else
                mHooker.Unsubscribe()
            End If
            mEnabled = Value
        End Set
    End Property

    Protected MustOverride Sub ProcessMessage(ByVal m As Message)

    Public Sub Dispose() Implements IDisposable.Dispose
        Enabled = False
    End Sub

End Class

''' <summary>Raises KeyUp for each key released, whichever window has the focus.</summary>
Public Class KeyboardHookListener
    Inherits BaseHookListener

    Private Const WM_KEYUP As Integer = &H101
    Private Const WM_SYSKEYUP As Integer = &H105

    Public Event KeyUp As KeyEventHandler

    Public Sub New(ByVal Hooker As WinApi.GlobalHooker)
        MyBase.New(Hooker)
    End Sub

    Protected Overrides Sub ProcessMessage(ByVal m As Message)
        If m.Msg = WM_KEYUP OrElse m.Msg = WM_SYSKEYUP Then
            ' WParam holds the virtual key code, LParam the modifiers held at the time.
            RaiseEvent KeyUp(Me, New KeyEventArgs(CType(m.WParam.ToInt64 And &HFFFF, Keys) Or CType(m.LParam.ToInt32(), Keys)))
        End If
    End Sub

End Class

''' <summary>
''' Raises MouseClick when a mouse button is released over any window, with the position in
''' screen coordinates.
''' </summary>
Public Class MouseHookListener
    Inherits BaseHookListener

    Private Const WM_LBUTTONUP As Integer = &H202
    Private Const WM_RBUTTONUP As Integer = &H205
    Private Const WM_MBUTTONUP As Integer = &H208

    Public Event MouseClick As MouseEventHandler

    Public Sub New(ByVal Hooker As WinApi.GlobalHooker)
        MyBase.New(Hooker)
    End Sub

    Protected Overrides Sub ProcessMessage(ByVal m As Message)
        Dim button As MouseButtons
        Select Case m.Msg
            Case WM_LBUTTONUP
                button = MouseButtons.Left
            Case WM_RBUTTONUP
                button = MouseButtons.Right
            Case WM_MBUTTONUP
                button = MouseButtons.Middle
            Case Else
                Return
        End Select
        ' LParam holds the position on the screen: x in the low word, y in the high word, both
        ' signed.
        Dim lp As Long = m.LParam.ToInt64()
        Dim x As Integer = CInt(lp And &HFFFF)
        Dim y As Integer = CInt((lp >> 16) And &HFFFF)
        If x > &H7FFF Then x -= &H10000
        If y > &H7FFF Then y -= &H10000
        RaiseEvent MouseClick(Me, New MouseEventArgs(button, 1, x, y, 0))
    End Sub

End Class
