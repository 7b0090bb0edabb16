''' <summary>
''' The outline drawn around the object under the mouse during window selection. The outline is
''' four thin borderless windows: this form is the top edge and owns the left, right and bottom
''' edges, so the inside stays free and the mouse still reaches the objects within it.
''' </summary>
Friend Class frmWindowSelectionBorder2
    Inherits BorderEdge

    Private Const mcBorderWidth As Integer = 3

    Private mfrmEdges() As BorderEdge = {New BorderEdge, New BorderEdge, New BorderEdge}   'Left, right and bottom edges

    Public Sub New()
        Text = "Selection Border"
    End Sub

    ''' <summary>
    ''' Places the outline along the inside of the given rectangle: this form along the top, the
    ''' edges along the left, right and bottom.
    ''' </summary>
    Public Shadows Sub SetDesktopBounds(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer)
        MyBase.SetDesktopBounds(x, y, width, mcBorderWidth)
        mfrmEdges(0).SetDesktopBounds(x, y, mcBorderWidth, height)
        mfrmEdges(1).SetDesktopBounds(x + width - mcBorderWidth, y, mcBorderWidth, height)
        mfrmEdges(2).SetDesktopBounds(x, y + height - mcBorderWidth, width, mcBorderWidth)
    End Sub

    Private Sub frmWindowSelectionBorder2_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        For Each frmEdge As BorderEdge In mfrmEdges
            frmEdge.Visible = Me.Visible
        Next
    End Sub

    ''' <summary>
    ''' Closes the outline with its edges. They are disposed, not closed: Mono ignores Close on a
    ''' disabled form, and on any other form while a modal dialog runs.
    ''' </summary>
    Public Shadows Sub Close()
        For Each frmEdge As BorderEdge In mfrmEdges
            frmEdge.Dispose()
        Next
        Dispose()
    End Sub

End Class

''' <summary>
''' One edge of the selection outline: a red borderless window that takes no focus. It is
''' disabled, so it is never "the window under the mouse".
''' </summary>
Friend Class BorderEdge
    Inherits System.Windows.Forms.Form

    Public Sub New()
        FormBorderStyle = Windows.Forms.FormBorderStyle.None
        StartPosition = FormStartPosition.Manual
        ShowInTaskbar = False
        TopMost = True
        Enabled = False
        BackColor = Color.Red
        MinimumSize = New Size(1, 1)
    End Sub

    ''' <summary>
    ''' A popup window (WS_POPUP): no window manager frames it or holds it to a minimum size, so
    ''' the edge stays as thin as it is set.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            cp.Style = cp.Style Or &H80000000
            Return cp
        End Get
    End Property

    Protected Overrides ReadOnly Property ShowWithoutActivation() As Boolean
        Get
            Return True
        End Get
    End Property

End Class
