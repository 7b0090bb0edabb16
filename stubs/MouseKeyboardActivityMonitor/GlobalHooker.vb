' Stand-in for MouseKeyboardActivityMonitor's GlobalHooker on this host: the X server's RECORD extension (libXtst) shows the keys and buttons of the whole display, as the library's global hooks do on Windows.
Imports System.Runtime.InteropServices
Imports System.Threading

Namespace WinApi

    ''' <summary>
    ''' Records the key and button events of the X display, whichever program's window they reach,
    ''' and hands each release to the listener that subscribed, on the thread that subscribed:
    ''' WM_KEYUP with the virtual key in WParam and the modifier keys held (Keys) in LParam, or
    ''' WM_LBUTTONUP, WM_MBUTTONUP or WM_RBUTTONUP with the screen position in LParam (x in the low
    ''' word, y in the high word).
    ''' </summary>
    Public Class GlobalHooker

        Private Const KeyPress As Byte = 2
        Private Const KeyRelease As Byte = 3
        Private Const ButtonRelease As Byte = 5
        Private Const XRecordFromServer As Integer = 0
        Private Const XRecordAllClients As Integer = 3
        Private Const MAPVK_VSC_TO_VK As UInteger = 1
        Private Const WM_KEYUP As Integer = &H101
        Private Const WM_LBUTTONUP As Integer = &H202
        Private Const WM_RBUTTONUP As Integer = &H205
        Private Const WM_MBUTTONUP As Integer = &H208

        <StructLayout(LayoutKind.Sequential)> _
        Private Structure XRecordInterceptData
            Public id_base As IntPtr
            Public server_time As IntPtr
            Public client_seq As IntPtr
            Public category As Integer
            Public client_swapped As Integer
            Public data As IntPtr
            Public data_len As IntPtr
        End Structure

        Private Delegate Sub XRecordInterceptProc(ByVal closure As IntPtr, ByVal data As IntPtr)

        Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal name As IntPtr) As IntPtr
        Private Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal display As IntPtr) As Integer
        Private Declare Function XSync Lib "libX11.so.6" (ByVal display As IntPtr, ByVal discard As Boolean) As Integer
        Private Declare Function XFree Lib "libX11.so.6" (ByVal data As IntPtr) As Integer
        Private Declare Function XRecordAllocRange Lib "libXtst.so.6" () As IntPtr
        Private Declare Function XRecordCreateContext Lib "libXtst.so.6" (ByVal display As IntPtr, ByVal flags As Integer, ByRef clients As IntPtr, ByVal clientCount As Integer, ByRef ranges As IntPtr, ByVal rangeCount As Integer) As IntPtr
        Private Declare Function XRecordEnableContext Lib "libXtst.so.6" (ByVal display As IntPtr, ByVal context As IntPtr, ByVal callback As XRecordInterceptProc, ByVal closure As IntPtr) As Integer
        Private Declare Function XRecordDisableContext Lib "libXtst.so.6" (ByVal display As IntPtr, ByVal context As IntPtr) As Integer
        Private Declare Function XRecordFreeContext Lib "libXtst.so.6" (ByVal display As IntPtr, ByVal context As IntPtr) As Integer
        Private Declare Sub XRecordFreeData Lib "libXtst.so.6" (ByVal data As IntPtr)

        Private mCallback As Action(Of Message)
        Private mSubscriber As SynchronizationContext
        Private mControlDisplay As IntPtr
        Private mRecordContext As IntPtr
        Private ReadOnly mIntercept As XRecordInterceptProc = AddressOf Intercept   'Kept alive while the X library calls it
        Private mModifiers As Keys                          'Modifier keys held, kept on the subscriber's thread

        ''' <summary>
        ''' Starts passing the releases to Callback. The recording runs on a thread of its own, with
        ''' a data connection to the X server that only it uses. A recording left running ends when
        ''' the process exits, as a hook does on Windows: Mono cannot stop a thread that waits in
        ''' the X library, and would wait for it forever.
        ''' </summary>
        Friend Sub Subscribe(ByVal Callback As Action(Of Message))
            mCallback = Callback
            mSubscriber = If(SynchronizationContext.Current, New SynchronizationContext())
            If mRecordContext <> IntPtr.Zero Then Return

            mControlDisplay = XOpenDisplay(IntPtr.Zero)
            Dim dataDisplay As IntPtr = XOpenDisplay(IntPtr.Zero)
            ' The device events from KeyPress to ButtonRelease: XRecordRange.device_events, bytes 18 and 19.
            Dim range As IntPtr = XRecordAllocRange()
            Marshal.WriteByte(range, 18, KeyPress)
            Marshal.WriteByte(range, 19, ButtonRelease)
            Dim context As IntPtr = XRecordCreateContext(mControlDisplay, 0, New IntPtr(XRecordAllClients), 1, range, 1)
            XFree(range)
            XSync(mControlDisplay, False)
            mRecordContext = context
            Dim recorder As New Thread(Sub()
                                           ' Returns once the context is disabled.
                                           XRecordEnableContext(dataDisplay, context, mIntercept, IntPtr.Zero)
                                           XCloseDisplay(dataDisplay)
                                       End Sub)
            recorder.IsBackground = True
            recorder.Start()
            AddHandler AppDomain.CurrentDomain.ProcessExit, AddressOf OnProcessExit
        End Sub

        ''' <summary>Stops passing messages and ends the recording.</summary>
        Friend Sub Unsubscribe()
            mCallback = Nothing
            If mRecordContext = IntPtr.Zero Then Return
            RemoveHandler AppDomain.CurrentDomain.ProcessExit, AddressOf OnProcessExit
            XRecordDisableContext(mControlDisplay, mRecordContext)
            XRecordFreeContext(mControlDisplay, mRecordContext)
            XCloseDisplay(mControlDisplay)
            mRecordContext = IntPtr.Zero
        End Sub

        Private Sub OnProcessExit(ByVal sender As Object, ByVal e As EventArgs)
            Unsubscribe()
        End Sub

        ''' <summary>
        ''' Called on the recording thread for each recorded event, an X core event: its type in
        ''' byte 0, the keycode or button in byte 1, the root x and y in bytes 20 and 22.
        ''' </summary>
        Private Sub Intercept(ByVal closure As IntPtr, ByVal data As IntPtr)
            Dim record As XRecordInterceptData = CType(Marshal.PtrToStructure(data, GetType(XRecordInterceptData)), XRecordInterceptData)
            If record.category = XRecordFromServer AndAlso record.data_len.ToInt64() > 0 Then
                Dim type As Byte = CByte(Marshal.ReadByte(record.data, 0) And &H7F)
                Dim detail As Byte = Marshal.ReadByte(record.data, 1)
                Dim pt As New System.Drawing.Point(Marshal.ReadInt16(record.data, 20), Marshal.ReadInt16(record.data, 22))
                mSubscriber.Post(Sub() Dispatch(type, detail, pt), Nothing)
            End If
            XRecordFreeData(data)
        End Sub

        Private Sub Dispatch(ByVal type As Byte, ByVal detail As Byte, ByVal pt As System.Drawing.Point)
            Dim callback As Action(Of Message) = mCallback
            If callback Is Nothing Then Return
            Select Case type
                Case KeyPress, KeyRelease
                    Dim key As Keys = CType(Global.WinApi.User32.MapVirtualKey(detail, MAPVK_VSC_TO_VK), Keys)
                    Dim modifier As Keys = Keys.None
                    Select Case key
                        Case Keys.ShiftKey
                            modifier = Keys.Shift
                        Case Keys.ControlKey
                            modifier = Keys.Control
                        Case Keys.Menu
                            modifier = Keys.Alt
                    End Select
                    If type = KeyPress Then
                        mModifiers = mModifiers Or modifier
                    Else
                        mModifiers = mModifiers And Not modifier
                        callback(Message.Create(IntPtr.Zero, WM_KEYUP, New IntPtr(key), New IntPtr(mModifiers)))
                    End If
                Case ButtonRelease
                    Dim msg As Integer
                    Select Case detail
                        Case 1
                            msg = WM_LBUTTONUP
                        Case 2
                            msg = WM_MBUTTONUP
                        Case 3
                            msg = WM_RBUTTONUP
                        Case Else
                            Return
                    End Select
                    callback(Message.Create(IntPtr.Zero, msg, IntPtr.Zero, New IntPtr((pt.Y << 16) Or (pt.X And &HFFFF))))
            End Select
        End Sub

    End Class

End Namespace
