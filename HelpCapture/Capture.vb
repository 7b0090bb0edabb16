''' <summary>
''' One capture of the object model: what to save (Image, Text), how the area is chosen
''' (Selection) and whether messages are shown (DisplayAlerts). Execute lets the user choose the
''' window or rectangle and hands the choice to a Screenshot with this Capture as its parent.
''' </summary>
Public Class Capture

    ' ***** Represents how the captured area is chosen
    Public Enum stccSelection
        stccWindow = 0
        stccRectangle = 1
    End Enum

    Private mImage As Image
    Private mText As Text
    Private mDisplayAlerts As Boolean = True
    Private mSelection As stccSelection = stccSelection.stccWindow

    Public ReadOnly Property Image() As Image
        Get
            Return mImage
        End Get
    End Property

    Public ReadOnly Property Text() As Text
        Get
            Return mText
        End Get
    End Property

    ''' <summary>
    ''' False keeps Utils.ShowMessage quiet while this capture runs.
    ''' </summary>
    Public Property DisplayAlerts() As Boolean
        Get
            Return mDisplayAlerts
        End Get
        Set(ByVal value As Boolean)
            mDisplayAlerts = value
        End Set
    End Property

    Public Property Selection() As stccSelection
        Get
            Return mSelection
        End Get
        Set(ByVal value As stccSelection)
            mSelection = value
        End Set
    End Property

    ''' <summary>
    ''' Runs the selection chosen by Selection and captures what the user chose. Cancel or Esc
    ''' ends it with nothing captured. Utils.DisplayAlerts follows DisplayAlerts for the length of
    ''' the capture and is restored afterwards.
    ''' </summary>
    Public Sub Execute()
        Dim blnDisplayAlerts As Boolean = Utils.DisplayAlerts

        Utils.DisplayAlerts = mDisplayAlerts
        Try
            If mSelection = stccSelection.stccRectangle Then
                CaptureRectangle()
            Else
                CaptureWindow()
            End If
        Finally
            Utils.DisplayAlerts = blnDisplayAlerts
        End Try
    End Sub

    ''' <summary>
    ''' The "How to Capture" hint comes first while ShowInfoForCapture is on; its "do not show"
    ''' box turns the option off. The selection form stays open, hidden, until the capture is
    ''' done, so its chosen window and object can still be read.
    ''' </summary>
    Private Sub CaptureWindow()
        Dim frmSelection As frmCaptureWindowSelection

        If AppSettings.ShowInfoForCapture Then
            Using frm As New frmInfo
                If AppSettings.CaptureAction_Session = AppSettings.CaptureActionKind.hccakAnimatedGIF Then
                    frm.WhatCapture = Screenshot.hcctCaptureType.hcctCaptureAnimated
                Else
                    frm.WhatCapture = Screenshot.hcctCaptureType.hcctCaptureWindow
                End If
                frm.ShowDialog()
            End Using
        End If

        frmSelection = New frmCaptureWindowSelection
        Try
            frmSelection.ShowDialog()
            If frmSelection.StartCapture Then
                ' An edge hover leaves no accessible object; the window itself is captured then.
                If Not frmSelection.AccessibleObject Is Nothing Then
                    frmSelection.CaptureAccessible(Me)
                ElseIf frmSelection.Window <> IntPtr.Zero Then
                    frmSelection.CaptureWindow(frmSelection.Window, Me)
                End If
            End If
        Finally
            frmSelection.Dismiss()
            frmSelection.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The overlay covers the screen; a drag that ends with a width and height of at least one
    ''' pixel is captured, with the window under its centre as the window of the capture.
    ''' </summary>
    Private Sub CaptureRectangle()
        Dim rcCapture As Rectangle
        Dim ptCenter As Point

        Using frmSelection As New frmRectangleSelectionBorder
            frmSelection.ShowDialog()
            If Not frmSelection.StartCapture Then Exit Sub
            rcCapture = frmSelection.RectangleToScreen(frmSelection.Rectangle)
        End Using
        If rcCapture.Width < 1 Or rcCapture.Height < 1 Then Exit Sub

        ptCenter = New Point(rcCapture.Left + rcCapture.Width \ 2, rcCapture.Top + rcCapture.Height \ 2)
        With New Screenshot
            .ParentCapture = Me
            .CaptureType = Screenshot.hcctCaptureType.hcctCaptureRectangle
            .Rectangle = rcCapture
            .CursorPosX = ptCenter.X
            .CursorPosY = ptCenter.Y
            .WindowHandle = User32.WindowFromPoint(ptCenter.X, ptCenter.Y)
            .Capture()
        End With
    End Sub

    Public Sub New()
        mImage = New Image(Me)
        mText = New Text(Me)
    End Sub

End Class
