' Lets the user drag out a rectangle on this form to mark an area to capture. Before the left
' button goes down, mouse moves draw a dashed crosshair and show the cursor coordinates. MouseDown
' fixes StartPoint and shows picRectangle, and MouseMove then stretches it toward the cursor.
' MouseUp hides the form and sets StartCapture, after which Rectangle gives the chosen bounds in
' form coordinates. Esc closes the form without setting StartCapture, and a right click shows the
' instructions again.
Option Explicit On
Option Strict On

Imports System.Drawing.Drawing2D

Friend Class frmRectangleSelectionBorder

    Private StartPoint As Point = New Point
    ''' <summary>
    ''' Becomes True only on a left-button release and stays False after an Esc close.
    ''' </summary>
    Private mStartCapture As Boolean = False


    Private Sub frmRectangleSelectionBorder_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Me.picRectangle.Visible = False

    End Sub

    Private Sub frmRectangleSelectionBorder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.picRectangle.Visible = False
        ShowNote()
        Return

    End Sub

    Friend ReadOnly Property StartCapture() As Boolean
        Get
            Return mStartCapture
        End Get

    End Property

    Friend ReadOnly Property Rectangle() As Rectangle
        Get
            Return picRectangle.Bounds
        End Get
    End Property

    ''' <summary>
    ''' Shows the instructions for four seconds, placed 20% across and 20% down the form.
    ''' </summary>
    Private Sub ShowNote()

        Me.ToolTipNote.Show("Hold down the left mouse button and move the cursor " & ControlChars.CrLf & _
                            "to define a rectangular area you want to capture" & ControlChars.CrLf & _
                            "and then release the mouse button." & ControlChars.CrLf & ControlChars.CrLf & _
                            "Press Esc to cancel capture", _
                             Me, Me.Width * 2 \ 10, Me.Height * 2 \ 10, 4000)

    End Sub

    Private Sub frmRectangleSelectionBorder_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        Dim myGraphicsPen As New System.Drawing.Pen(Color.OrangeRed, 1)
        Dim myGraphics As Graphics = Me.CreateGraphics

        ' Refresh repaints the form and erases the lines from the previous move, because drawing
        ' through CreateGraphics is not kept.
        Me.Refresh()
        myGraphicsPen.DashStyle = DashStyle.Dash

        With (Me)
            If Not Me.picRectangle.Visible Then
                Me.ToolTipPoint.SetToolTip(Me, e.X & " x " & e.Y)
                myGraphics.DrawLine(myGraphicsPen, e.X, 0, e.X, Me.Height)
                myGraphics.DrawLine(myGraphicsPen, 0, e.Y, Me.Width, e.Y)


            Else
                myGraphics.DrawLine(myGraphicsPen, StartPoint.X, 0, StartPoint.X, Me.Height)
                myGraphics.DrawLine(myGraphicsPen, 0, StartPoint.Y, Me.Width, StartPoint.Y)

                With (picRectangle)
                    Dim myPoint As New Point

                    ' The four branches put the box's corner at the top-left of start and cursor,
                    ' which keeps width and height non-negative: start (100,100) with the cursor
                    ' at (40,150) takes the third branch, giving location (40,100) and size 60 x
                    ' 50.
                    If e.X >= StartPoint.X And e.Y >= StartPoint.Y Then
                        .Location = StartPoint
                        .Width = e.X - StartPoint.X
                        .Height = e.Y - StartPoint.Y

                    ElseIf e.X >= StartPoint.X And e.Y < StartPoint.Y Then
                        myPoint.X = StartPoint.X
                        myPoint.Y = e.Y
                        .Location = myPoint
                        .Width = e.X - StartPoint.X
                        .Height = StartPoint.Y - e.Y

                    ElseIf e.X < StartPoint.X And e.Y >= StartPoint.Y Then
                        myPoint.X = e.X
                        myPoint.Y = StartPoint.Y
                        .Location = myPoint
                        .Width = StartPoint.X - e.X
                        .Height = e.Y - StartPoint.Y

                    Else
                        myPoint.X = e.X
                        myPoint.Y = e.Y
                        .Location = myPoint
                        .Width = StartPoint.X - e.X
                        .Height = StartPoint.Y - e.Y
                    End If

                    .Refresh()

                End With

            End If
        End With

        myGraphicsPen.Dispose()
        myGraphics.Dispose()

    End Sub

    Private Sub frmRectangleSelectionBorder_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        If e.Button = Windows.Forms.MouseButtons.Left Then
            With (picRectangle)

                ' Only the first press starts a selection; a later press while the box is shown
                ' keeps the original StartPoint.
                If Not .Visible Then
                    .Visible = True
                    .Location = e.Location
                    .Width = 0
                    .Height = 0

                    StartPoint = e.Location
                End If

            End With
        End If


    End Sub

    Private Sub frmRectangleSelectionBorder_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp

        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' The form is hidden rather than closed, so picRectangle keeps its bounds.
            Me.ToolTipNote.Dispose()
            Me.Visible = False
            mStartCapture = True

        End If

    End Sub

    ''' <summary>
    ''' Writes the box's current size, such as 60 x 50, in red at its centre.
    ''' </summary>
    Private Sub picRectangle_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picRectangle.Paint

        Dim strCaption As String
        Dim captionFormat As New StringFormat


        captionFormat.Alignment = StringAlignment.Center

        captionFormat.LineAlignment = StringAlignment.Center

        strCaption = Me.picRectangle.Width.ToString & " x " & Me.picRectangle.Height.ToString

        e.Graphics.DrawString(strCaption, _
                            Me.Font, Brushes.Red, _
                            New RectangleF(0, 0, picRectangle.Width, picRectangle.Height), _
                            captionFormat)

    End Sub

    Private Sub frmRectangleSelectionBorder_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If

    End Sub

    Private Sub frmRectangleSelectionBorder_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick

        If e.Button = Windows.Forms.MouseButtons.Right Then
            ShowNote()

        End If

    End Sub

End Class
