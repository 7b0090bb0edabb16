Imports MouseKeyboardActivityMonitor.WinApi
Imports System.Windows.Forms

Friend Class frmCaptureWindowSelection
    Inherits System.Windows.Forms.Form

    Const mcstrModuleName As String = "frmCaptureWindowSelection"

    Dim WithEvents _keyboardHookManager As MouseKeyboardActivityMonitor.KeyboardHookListener
    Dim WithEvents _mouseHookManager As MouseKeyboardActivityMonitor.MouseHookListener


    Private mlngHwndCaptured As IntPtr                   'Handle of window we found
    Private mlngHwndBorderRect As IntPtr                 'Handle of window we drew border rect around
    Private mobjAccessible As AccessibleObject     'Object with user choice
    Private mrcBorder As System.Drawing.Rectangle               'Border rectangle
    Private mfrmBorder As frmWindowSelectionBorder2 = Nothing         'Form which owns border and which we resize to draw border
    Private mlngBorderFormHandle As IntPtr = IntPtr.Zero               'Handle of border form which owns the border -
    'we need to know this to tell when we are capturing stuff around it
    Private mPt As System.Drawing.Point = Nothing
    Private mStartCapture As Boolean = False


    Public ReadOnly Property StartCapture() As Boolean
        Get
            Return mStartCapture
        End Get
    End Property

    Public ReadOnly Property Point As System.Drawing.Point
        Get
            Return mPt
        End Get
    End Property


    Public ReadOnly Property AccessibleObject() As AccessibleObject
        Get
            Return mobjAccessible
        End Get
    End Property
    ''' <summary>
    ''' Returns the last window whose details were shown, not mlngHwndCaptured.
    ''' </summary>
    Public ReadOnly Property Window() As IntPtr
        Get
            Return mlngHwndBorderRect
        End Get
    End Property
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdCapture_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCapture.Click
        ExecCapture()
    End Sub

    Private Sub frmCaptureWindowSelection_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        lblInfo.Text = "Move cursor: set initial capture position" & vbCrLf & _
            "Drag borders: refine area you want to capture" & vbCrLf & _
            "Press PrtScn: capture selected area" & vbCrLf & _
            "Press Esc: abort capture"


        ' Set up hook for capture
        _keyboardHookManager = New MouseKeyboardActivityMonitor.KeyboardHookListener(New MouseKeyboardActivityMonitor.WinApi.GlobalHooker())
        _keyboardHookManager.Enabled = True
        _mouseHookManager = New MouseKeyboardActivityMonitor.MouseHookListener(New MouseKeyboardActivityMonitor.WinApi.GlobalHooker())
        _mouseHookManager.Enabled = True

        tmMouseTracking.Enabled = True 'Start tracking window under mouse

    End Sub

    Private Sub frmCaptureWindowSelection_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        ' Stop the timer before closing the border so it is not created again, and the hooks,
        ' so that a cancelled selection leaves no global hook behind.
        tmMouseTracking.Enabled = False
        UnloadHook()

        If Not mfrmBorder Is Nothing Then
            mfrmBorder.Close()
            mfrmBorder = Nothing
        End If

    End Sub
      Public Sub ExecCapture()
        ' Tracking stops first so a tick cannot recreate the border form after it is closed below.
        tmMouseTracking.Enabled = False

        ' Hooks go next so another PrintScreen or Ctrl+click cannot queue a second capture.
        UnloadHook()

        If Not mfrmBorder Is Nothing Then
            mfrmBorder.Visible = False
            mfrmBorder.Close()
        End If

        mfrmBorder = Nothing
        ' The caller checks StartCapture to tell a capture from a cancel.
        mStartCapture = True
        ' Closed, not only hidden: Mono gives the forms that this modal dialog disabled their
        ' input back only when it closes, and the tray form cannot close while disabled.
        Me.Close()


    End Sub
     ''' <summary>
     ''' Clears the chosen window and object before closing, so the properties read as empty
     ''' afterwards.
     ''' </summary>
     Public Sub Dismiss()
        mlngHwndBorderRect = IntPtr.Zero
        mlngHwndCaptured = IntPtr.Zero
        If Not mobjAccessible Is Nothing Then
            mobjAccessible.Dispose()
            mobjAccessible = Nothing
        End If
        Me.Close()

    End Sub

    Friend Sub CaptureWindow(ByVal Hwnd As IntPtr, ByVal ParentCapture As Capture)
        With (New Screenshot())
            .ParentCapture = ParentCapture
            .CaptureType = Screenshot.hcctCaptureType.hcctCaptureWindow
            .WindowHandle = Hwnd
            .Capture()
        End With
    End Sub

    Friend Sub CaptureAccessible(ByVal ParentCapture As Capture)
        With (New Screenshot())
            .ParentCapture = ParentCapture
            .CaptureType = Screenshot.hcctCaptureType.hcctCaptureAccessible
            .WindowHandle = Me.Window
            .CursorPosX = mPt.X
            .CursorPosY = mPt.Y
            ' mobjAccessible must be set here. It is Nothing after an edge hover.
            .Rectangle = mobjAccessible.Rectangle
            Select Case mobjAccessible.Role
                ' Role holds the role number as text, so it is compared with the constant's digits.
                ' Other roles leave AccessibleObjectId unset.
                Case oleacc.ROLE_WINDOW.ToString
                    .AccessibleObjectId = oleacc.OBJID_WINDOW
                Case oleacc.ROLE_CLIENT.ToString
                    .AccessibleObjectId = oleacc.OBJID_CLIENT
            End Select

            .Capture()
        End With
    End Sub

    Private Sub tmMouseTracking_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmMouseTracking.Tick
        Dim objAcc As AccessibleObject, rcAcc As System.Drawing.Rectangle
        Dim lngHwndWnd As IntPtr, ptMouse As System.Drawing.Point, rcWnd As System.Drawing.Rectangle
        Dim bNearEdge As Boolean
        Dim booResult As Boolean, objWindow As Window = Nothing
        objAcc = Nothing

        lngHwndWnd = IntPtr.Zero

        ptMouse = Windows.Forms.Cursor.Position

        lngHwndWnd = oleacc.WindowFromAccessibleObjectFromPoint(ptMouse)
        If lngHwndWnd = IntPtr.Zero Then
            lngHwndWnd = User32.WindowFromPoint(ptMouse.X, ptMouse.Y)
        End If

        ' Skip ticks over the border form, or it would outline and describe itself.
        If lngHwndWnd = mlngBorderFormHandle Then
            Return
        End If
        If Me.DesktopBounds.Contains(ptMouse) Then Return ' do not process position over capture frame
        ' A cursor at (0,0) counts as empty, so that point is processed again on every tick.
        If Not mPt.IsEmpty AndAlso ptMouse = mPt Then Return 'processing the same coordinates

        mPt = ptMouse
        rcWnd = User32.GetWindowRectangle(lngHwndWnd)
        If Not rcWnd.Contains(ptMouse) Then
            bNearEdge = False
        Else
            ' A point within 5 pixels of any edge of the window counts as near an edge. For example,
            ' Left 100 and cursor X 103 gives 3 < 5, so it does.
            bNearEdge = ptMouse.X - rcWnd.Left < 5 Or rcWnd.Right - ptMouse.X < 5 Or ptMouse.Y - rcWnd.Top < 5 Or rcWnd.Bottom - ptMouse.Y < 5
        End If


        objAcc = New AccessibleObject()
        ' check window edge
        If bNearEdge Then
            ' Near an edge, the object comes from the window handle with zero coordinates.
            ' Otherwise it comes from the screen point.
            booResult = objAcc.Initialize(Nothing, lngHwndWnd.ToInt32, 0, 0, True, False)
        Else
            booResult = objAcc.Initialize(Nothing, 0, ptMouse.X, ptMouse.Y, True, False)
        End If

        If Not booResult Then Exit Sub

        If IsNothing(objAcc) Then
            Exit Sub
        End If

        rcAcc = GetAccessibleRect(objAcc)

        ' The same rectangle as the current border means nothing changed, so the fields and border
        ' stay as they are.
        If mrcBorder = rcAcc Then
            Exit Sub
        End If

        ' update information in window control and border if the window has different handle 
        ' than the one which we have previously processed (and which is now border window)
        If lngHwndWnd <> mlngHwndBorderRect Then
            ' cache some processing time and do not initiate window object 
            ' as long as we do not highlight some new window object
            objWindow = New Window(lngHwndWnd)
            With objWindow
                txtHandle.Text = CStr(CType(lngHwndWnd, Integer))
                txtCaption.Text = .Caption
                txtClass.Text = .ClassName
            End With
            mlngHwndBorderRect = lngHwndWnd
        End If

        With objAcc
            txtName.Text = .Name
            txtDescription.Text = CStr(.Description)
            txtRole.Text = .RoleString
            txtState.Text = .StateText
            txtLocation.Text = .Location
        End With
        DrawRectangle(rcAcc)

        If bNearEdge Then
            ' After an edge hit AccessibleObject returns Nothing, and CaptureAccessible must not
            ' run until a non-edge point is hovered.
            mobjAccessible = Nothing
        Else
            mobjAccessible = objAcc
        End If
        If objWindow IsNot Nothing Then
            objWindow.Dispose()
        End If
    End Sub

    Private Sub DrawRectangle(ByRef rcNewBorder As System.Drawing.Rectangle)

        If mfrmBorder Is Nothing Then
            mfrmBorder = New frmWindowSelectionBorder2()
            ' Cached so the tracking tick can recognise the border form under the cursor.
            mlngBorderFormHandle = mfrmBorder.Handle
        End If

        mfrmBorder.Visible = False
        mfrmBorder.SetDesktopBounds(rcNewBorder.Left, rcNewBorder.Top, rcNewBorder.Width, rcNewBorder.Height)

        mfrmBorder.Visible = True
        mrcBorder = rcNewBorder

    End Sub

    Private Function GetAccessibleRect(ByRef robjAccessibleObject As AccessibleObject) As System.Drawing.Rectangle

        With robjAccessibleObject
            GetAccessibleRect = New System.Drawing.Rectangle(.Left, .Top, .Width, .Height)
        End With

    End Function

    Private Sub _keyboardHookManager_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _keyboardHookManager.KeyUp
        If e.KeyCode = Keys.PrintScreen Then
            ' The capture waits for tmWait's 200 ms interval instead of running inside the hook
            ' handler.
            tmWait.Start()

        End If

    End Sub

    Private Sub _mouseHookManager_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _mouseHookManager.MouseClick
        ' ModifierKeys must equal Ctrl exactly, so Ctrl+Shift+click does not start a capture.
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso _
            (System.Windows.Forms.Control.ModifierKeys = Keys.ControlKey Or System.Windows.Forms.Control.ModifierKeys = Keys.Control) Then
            tmWait.Start()

        End If
    End Sub


    Private Sub tmWait_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmWait.Tick
        ' Stop first so one trigger gives one capture.
        tmWait.Stop()
        ExecCapture()

    End Sub

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        OpenHelp()
    End Sub


    Private Sub frmCaptureWindowSelection_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        ' KeyPreview lets the form see F1 before the focused control. Any modifier is ignored.
        If e.KeyCode = Keys.F1 AndAlso Not e.Alt AndAlso Not e.Control AndAlso Not e.Shift Then ' F1 KEY
            OpenHelp()
        End If
    End Sub

    Private Sub OpenHelp()

        ' The relative name, for example "helpcapture_frmCaptureWindowSelection.htm", resolves
        ' against the current directory. If the file is missing, nothing happens.
        Dim strFilename As String = "helpcapture_" & Me.Name & ".htm"
        If IO.File.Exists(strFilename) Then

            Process.Start(strFilename)
        End If


    End Sub
    ''' <summary>
    ''' Exceptions are swallowed and both fields are cleared regardless, so repeat calls do not
    ''' throw.
    ''' </summary>
    Private Sub UnloadHook()
        Try
            _mouseHookManager.Enabled = False
            _keyboardHookManager.Enabled = False
            _mouseHookManager.Dispose()
            _keyboardHookManager.Dispose()

        Catch ex As Exception

        End Try
        _mouseHookManager = Nothing
        _keyboardHookManager = Nothing
    End Sub
End Class
