' Shows a bar that creeps forward on a 200 ms timer until the first AddStep call, then advances in
' equal steps. Each tick widens picProgress by one hundredth of the form width and sets
' mStartWidth to the width still uncovered. AddStep stops and drops the timer, then adds
' mStartWidth \ Steps per call, so Steps must be set, and non-zero, before stepping starts.
Imports System.Timers


Friend Class frmProgress

    Private WithEvents mSystemTimer As Timers.Timer
    Private mStartWidth As Integer = Me.Width
    Private mSteps As Integer = 1

    Friend WriteOnly Property Steps() As Integer
        Set(ByVal Value As Integer)
            mSteps = Value

        End Set
    End Property

    Friend Sub AddStep()

        If Not IsNothing(mSystemTimer) Then
            mSystemTimer.Stop()
            mSystemTimer = Nothing
        End If

        With (picProgress)
            If Not .Visible Then
                .Height = Me.Height
                .Width = 0
                .Visible = True

            End If
            ' Integer division: with 300 px uncovered and Steps = 4, each call adds 75 px, and any
            ' remainder is dropped.
            .Width = .Width + (mStartWidth \ mSteps)
            .Refresh()
        End With

    End Sub

    Private Sub frmProgress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        picProgress.Visible = False
        mSystemTimer = New System.Timers.Timer
        ' Elapsed runs on the form's thread, as AddStep does, and not on a pool thread.
        mSystemTimer.SynchronizingObject = Me
        mSystemTimer.Interval = 200
        mSystemTimer.Start()
        Return

    End Sub

    Private Sub mSystemTimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles mSystemTimer.Elapsed

        With (picProgress)

            If Not .Visible Then
                .Height = Me.Height
                .Width = 0
                .Visible = True

            End If

            .Width = .Width + Me.Width \ 100
            .Refresh()

            mStartWidth = Me.Width - .Width

        End With


    End Sub

End Class
