Imports System.Text
Imports System.Xml

''' <summary>
''' A window named by its handle: caption, class, outer rectangle and direct child windows, read
''' through user32 when asked for.
''' </summary>
Friend Class Window
    Implements IDisposable

    Private mhWnd As IntPtr
    Private mcolChildWindows As List(Of Window) = Nothing

    Public Sub New(ByVal hWnd As IntPtr)
        mhWnd = hWnd
    End Sub

    Public ReadOnly Property Handle As IntPtr
        Get
            Return mhWnd
        End Get
    End Property

    Public ReadOnly Property Caption As String
        Get
            Dim sb As New StringBuilder(512)
            User32.GetWindowText(mhWnd, sb, sb.Capacity)
            Return sb.ToString
        End Get
    End Property

    Public ReadOnly Property ClassName As String
        Get
            Dim sb As New StringBuilder(256)
            User32.GetClassName(mhWnd, sb, sb.Capacity)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Outer rectangle in screen coordinates, frame included.
    ''' </summary>
    Public ReadOnly Property Rectangle As Rectangle
        Get
            Return User32.GetWindowRectangle(mhWnd)
        End Get
    End Property

    ''' <summary>
    ''' Direct child windows, topmost first. Read once and kept until Dispose.
    ''' </summary>
    Public ReadOnly Property ChildWindows As List(Of Window)
        Get
            If mcolChildWindows Is Nothing Then
                mcolChildWindows = New List(Of Window)
                Dim hChild As IntPtr = User32.GetWindow(mhWnd, User32.GW_CHILD)
                While hChild <> IntPtr.Zero
                    mcolChildWindows.Add(New Window(hChild))
                    hChild = User32.GetWindow(hChild, User32.GW_HWNDNEXT)
                End While
            End If
            Return mcolChildWindows
        End Get
    End Property

    ''' <summary>
    ''' Writes a "Window" element with the handle, caption, class and rectangle, then the window's
    ''' menu bar (Menu writes nothing when there is none). With IncludeChildWindows each child
    ''' window is written the same way inside it.
    ''' </summary>
    Public Sub WindowXmlInfo(ByVal writer As XmlTextWriter, ByVal IncludeChildWindows As Boolean)
        Dim r As Rectangle = Rectangle
        With writer
            .WriteStartElement("Window")
            .WriteAttributeString("Handle", mhWnd.ToInt64.ToString)
            .WriteAttributeString("Caption", Caption)
            .WriteAttributeString("ClassName", ClassName)
            .WriteAttributeString("Left", r.Left.ToString)
            .WriteAttributeString("Top", r.Top.ToString)
            .WriteAttributeString("Width", r.Width.ToString)
            .WriteAttributeString("Height", r.Height.ToString)
            Call (New Menu).Initialize(mhWnd.ToInt32, writer)
            If IncludeChildWindows Then
                For Each oChild As Window In ChildWindows
                    oChild.WindowXmlInfo(writer, True)
                Next
            End If
            .WriteEndElement()
        End With
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If mcolChildWindows IsNot Nothing Then
            For Each oChild As Window In mcolChildWindows
                oChild.Dispose()
            Next
            mcolChildWindows = Nothing
        End If
    End Sub

End Class
