''' <summary>
''' A text box that records one key with its modifiers and shows it as "Mod+Mod+Key" text, for
''' example "Ctrl+Shift+F10". The text is what the options store in HotkeysConfig and what
''' frmScreenCapture.GetHotkey parses: the last "+" piece is the key, the pieces before it are
''' the modifiers. Backspace or Delete without a modifier clears the hotkey.
''' </summary>
Public Class HotkeyControl
    Inherits System.Windows.Forms.TextBox

    Private mHotkey As Keys = Keys.None
    Private mHotkeyModifiers As Keys = Keys.None

    Public Sub New()
        Me.ShortcutsEnabled = False
    End Sub

    ''' <summary>
    ''' The key without modifiers. Setting it keeps the modifiers, except that Keys.None clears
    ''' both, so the text becomes empty.
    ''' </summary>
    Public Property Hotkey() As Keys
        Get
            Return mHotkey
        End Get
        Set(ByVal value As Keys)
            mHotkey = value And Keys.KeyCode
            If mHotkey = Keys.None Then mHotkeyModifiers = Keys.None
            MyBase.Text = HotkeyText(mHotkey, mHotkeyModifiers)
        End Set
    End Property

    ''' <summary>
    ''' The modifier flags (Keys.Control, Keys.Shift, Keys.Alt) of the hotkey.
    ''' </summary>
    Public ReadOnly Property HotkeyModifiers() As Keys
        Get
            Return mHotkeyModifiers
        End Get
    End Property

    ''' <summary>
    ''' The hotkey as text. Setting it parses the text into Hotkey and HotkeyModifiers and shows
    ''' it again in this control's own spelling; text that is not a hotkey clears it.
    ''' </summary>
    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            ParseHotkey(value, mHotkey, mHotkeyModifiers)
            MyBase.Text = HotkeyText(mHotkey, mHotkeyModifiers)
        End Set
    End Property

    ''' <summary>
    ''' Modifiers in the order Ctrl, Shift, Alt, then the key's name, joined by "+".
    ''' </summary>
    Public Shared Function HotkeyText(ByVal Hotkey As Keys, ByVal HotkeyModifiers As Keys) As String
        If Hotkey = Keys.None Then Return ""
        Dim sb As New System.Text.StringBuilder
        If (HotkeyModifiers And Keys.Control) = Keys.Control Then sb.Append("Ctrl+")
        If (HotkeyModifiers And Keys.Shift) = Keys.Shift Then sb.Append("Shift+")
        If (HotkeyModifiers And Keys.Alt) = Keys.Alt Then sb.Append("Alt+")
        sb.Append(Hotkey.ToString())
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Reads "Mod+Mod+Key" text: "Ctrl", "Strg" and "Control", "Shift" and "Alt" are the
    ''' modifiers (letter case ignored), the last piece is a key name. Anything else gives
    ''' Keys.None for both.
    ''' </summary>
    Public Shared Sub ParseHotkey(ByVal value As String, ByRef Hotkey As Keys, ByRef HotkeyModifiers As Keys)
        Dim aKey As Keys
        Dim strKeys As String()
        Dim i As Integer

        Hotkey = Keys.None
        HotkeyModifiers = Keys.None
        If String.IsNullOrEmpty(value) Then Exit Sub
        strKeys = value.Split(New String() {"+"}, StringSplitOptions.RemoveEmptyEntries)
        If strKeys.Length = 0 Then Exit Sub
        If Not [Enum].TryParse(strKeys(strKeys.Length - 1).Trim(), True, aKey) Then Exit Sub
        If (aKey And Keys.Modifiers) <> Keys.None OrElse IsModifierKey(aKey) Then Exit Sub
        For i = 0 To strKeys.Length - 2
            Select Case strKeys(i).Trim().ToLower()
                Case "ctrl", "strg", "control"
                    HotkeyModifiers = HotkeyModifiers Or Keys.Control
                Case "shift"
                    HotkeyModifiers = HotkeyModifiers Or Keys.Shift
                Case "alt"
                    HotkeyModifiers = HotkeyModifiers Or Keys.Alt
                Case Else
                    HotkeyModifiers = Keys.None
                    Exit Sub
            End Select
        Next
        Hotkey = aKey
    End Sub

    Private Shared Function IsModifierKey(ByVal aKey As Keys) As Boolean
        Select Case aKey
            Case Keys.ShiftKey, Keys.ControlKey, Keys.Menu, Keys.LShiftKey, Keys.RShiftKey, _
                 Keys.LControlKey, Keys.RControlKey, Keys.LMenu, Keys.RMenu
                Return True
        End Select
        Return False
    End Function

    ' Every key except Tab comes here, also arrows and Enter.
    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        If (keyData And Keys.KeyCode) = Keys.Tab Then Return False
        Return True
    End Function

    ''' <summary>
    ''' A key pressed with or without modifiers becomes the hotkey; a modifier alone changes
    ''' nothing.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        e.SuppressKeyPress = True
        e.Handled = True
        If IsModifierKey(e.KeyCode) Then Exit Sub
        If (e.KeyCode = Keys.Back OrElse e.KeyCode = Keys.Delete) AndAlso e.Modifiers = Keys.None Then
            Me.Hotkey = Keys.None
        Else
            mHotkeyModifiers = e.Modifiers
            Me.Hotkey = e.KeyCode
        End If
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        e.Handled = True
    End Sub
End Class
