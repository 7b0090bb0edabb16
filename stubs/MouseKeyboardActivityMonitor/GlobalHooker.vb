' Stand-in for MouseKeyboardActivityMonitor's GlobalHooker on this host: an application message filter, not a system-wide hook.

Namespace WinApi

    ''' <summary>
    ''' Hands every message of this program's windows to the listener that subscribed, before the
    ''' window sees it. There are no global hooks here, so messages of other programs are not seen.
    ''' </summary>
    Public Class GlobalHooker
        Implements IMessageFilter

        Private mCallback As Action(Of Message)

        ''' <summary>Starts passing messages to Callback.</summary>
        Friend Sub Subscribe(ByVal Callback As Action(Of Message))
            If mCallback Is Nothing Then System.Windows.Forms.Application.AddMessageFilter(Me)
            mCallback = Callback
        End Sub

        ''' <summary>Stops passing messages.</summary>
        Friend Sub Unsubscribe()
            If mCallback IsNot Nothing Then System.Windows.Forms.Application.RemoveMessageFilter(Me)
            mCallback = Nothing
        End Sub

        ''' <summary>Never swallows a message: the window still gets it.</summary>
        Private Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            Dim callback As Action(Of Message) = mCallback
            If callback IsNot Nothing Then callback(m)
            Return False
        End Function

    End Class

End Namespace
