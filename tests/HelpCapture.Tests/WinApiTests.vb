Imports System.Reflection
Imports System.Xml

''' <summary>
''' The Windows API on this host (user32 and oleacc declarations redirected to stubs/WinApi): the
''' accessible object found by point or by window handle, the tree XML written for it, the window
''' details, and the window selection built on them.
''' </summary>
Public Class WinApiTests

    ''' <summary>A form holding one button, placed clear of the selection form.</summary>
    Private Shared Function ShowTarget() As Form
        ' Manual placement makes SetDesktopBounds put the window at (40,60), 320 by 220 pixels,
        ' away from where the selection form is placed later.
        Dim frm As New Form With {.Text = "WinApi Target", .StartPosition = FormStartPosition.Manual, .ShowInTaskbar = False}
        frm.SetDesktopBounds(40, 60, 320, 220)
        frm.Controls.Add(New Button With {.Text = "Press Me", .Location = New Point(20, 20), .Size = New Size(100, 30)})
        frm.Show()
        ' Pumping for 300 ms lets the window appear and paint before accessibility or window
        ' queries run.
        TestEnvironment.Pump(300)
        Return frm
    End Function

    <Fact>
    Public Sub AccessibleObjectByPoint_DescribesWhatLiesThere_AndWritesItsTree()
        Using frm As Form = ShowTarget()
            Dim btn As Control = frm.Controls(0)
            Dim rcButton As Rectangle = btn.RectangleToScreen(btn.ClientRectangle)
            Dim ao As New AccessibleObject
            ' With no handle, the point picks the object: here 5 pixels inside the button's screen
            ' rectangle.
            Assert.True(ao.Initialize(Nothing, 0, rcButton.X + 5, rcButton.Y + 5, True, False))
            Assert.Equal("Press Me", ao.Name)
            Assert.Equal("push button", ao.RoleString)
            Assert.Equal(rcButton, ao.Rectangle)

            Dim stream As New MemoryStream
            Dim writer As New XmlTextWriter(stream, System.Text.Encoding.UTF8)
            writer.WriteStartElement("Capture")
            ' A client point clear of the button, so the object found is the form's client area,
            ' with the button below it in the written tree.
            Dim ptClient As Point = frm.PointToScreen(New Point(200, 150))
            Assert.True(New AccessibleObject().Initialize(writer, 0, ptClient.X, ptClient.Y, False, True))
            writer.WriteEndElement()
            writer.Flush()
            ' Rewound so the document loads from the start of what the writer wrote.
            stream.Position = 0
            Dim doc As New XmlDocument
            doc.Load(stream)

            ' The top AO element is the client object named after the form's caption. The button
            ' appears as a window AO holding the push button AO and a Window element with its
            ' class name.
            Dim top As XmlElement = CType(doc.SelectSingleNode("/Capture/AO"), XmlElement)
            Assert.Equal("WinApi Target", top.GetAttribute("Name"))
            Assert.Equal("client", top.GetAttribute("RoleText"))
            Dim buttonWindow As XmlElement = CType(top.SelectSingleNode("AO[@RoleText='window']"), XmlElement)
            Assert.Equal("Press Me", buttonWindow.SelectSingleNode("AO[@RoleText='push button']/@Name").Value)
            Assert.Equal("WindowsForms10.Button", buttonWindow.SelectSingleNode("Window/@ClassName").Value)
            Assert.Equal(CStr(rcButton.Width), buttonWindow.GetAttribute("Width"))
        End Using
    End Sub

    <Fact>
    Public Sub AccessibleObjectByHandle_IsTheWindow_AsWindowDescribesIt()
        Using frm As Form = ShowTarget()
            Dim ao As New AccessibleObject
            ' A non-zero handle selects the window itself; the coordinates are then passed as 0.
            Assert.True(ao.Initialize(Nothing, frm.Handle.ToInt32, 0, 0, True, False))
            Assert.Equal("WinApi Target", ao.Name)
            Assert.Equal("window", ao.RoleString)
            ' The location matches frm.Location, so the rectangle is the outer window rectangle.
            Assert.Equal(frm.Location, ao.Rectangle.Location)

            Using wnd As New Window(frm.Handle)
                Assert.Equal("WinApi Target", wnd.Caption)
                Assert.Equal(ao.Rectangle, wnd.Rectangle)
                Assert.Equal(frm.Controls(0).Handle, Assert.Single(wnd.ChildWindows).Handle)

                ' The menu bar goes with the window's details; a separator has no caption.
                frm.Menu = New MainMenu({New System.Windows.Forms.MenuItem("File", {New System.Windows.Forms.MenuItem("Open"), New System.Windows.Forms.MenuItem("-")})})
                Dim stream As New MemoryStream
                Dim writer As New XmlTextWriter(stream, System.Text.Encoding.UTF8)
                wnd.WindowXmlInfo(writer, False)
                writer.Flush()
                Dim doc As New XmlDocument
                ' Loads from a copy of the bytes, so the stream's position after writing does not
                ' matter.
                doc.Load(New MemoryStream(stream.ToArray))
                Dim captions As New List(Of String)
                ' The descendant path returns every MenuItem in document order: "File", then its
                ' children "Open" and the separator.
                For Each item As XmlElement In doc.SelectNodes("/Window/Menu//MenuItem")
                    captions.Add(item.GetAttribute("Caption"))
                Next
                Assert.Equal({"File", "Open", ""}, captions)
            End Using
            ' A child window's generic class is passed over for its top-level window's.
            Assert.Equal(".NET Windows Forms", WindowClassGuesser.guess(frm.Controls(0).Handle, True))
        End Using
    End Sub

    <Fact>
    Public Sub WindowInsideAWindowManagersFrame_IsTheWindowUnderTheMouse()
        ' A separate display connection, so these windows belong to another X client than the
        ' program under test.
        Dim display As IntPtr = X11.XOpenDisplay(IntPtr.Zero)
        Try
            ' A frame with no name, and inside it the program's window, which has WM_STATE.
            Dim frame As IntPtr = X11.CreateWindow(display, X11.XDefaultRootWindow(display), New Rectangle(900, 700, 220, 160))
            ' The client lies at screen x 910 to 1110 and y 730 to 850. Point (1000,780) is inside
            ' it, and (1000,710) is on the frame's top strip above it.
            Dim client As IntPtr = X11.CreateWindow(display, frame, New Rectangle(10, 30, 200, 120))
            X11.XStoreName(display, client, "Framed Client")
            X11.SetWmState(display, client)
            ' XSync makes sure the server has processed the windows and property before the
            ' program queries them over its own connection.
            X11.XSync(display, False)

            Assert.Equal(client, User32.WindowFromPoint(1000, 780))
            ' A point on the frame itself still resolves to the client window inside it.
            Assert.Equal(client, User32.WindowFromPoint(1000, 710))
            Assert.Equal(client, User32.GetAncestor(client, User32.GA_ROOT))
            Dim ao As New AccessibleObject
            Assert.True(ao.Initialize(Nothing, 0, 1000, 780, True, False))
            Assert.Equal("Framed Client", ao.Name)
        Finally
            ' Closing the connection also destroys the windows it created.
            X11.XCloseDisplay(display)
        End Try
    End Sub

    <Fact>
    Public Sub SelectionForm_TakesTheWindowNearItsEdge_AndTheObjectInside()
        Using frm As Form = ShowTarget()
            ' The selection form is placed at (800,600), clear of the target window, so its own
            ' window is not what lies under the cursor.
            Dim sel As New frmCaptureWindowSelection With {.StartPosition = FormStartPosition.Manual, .Location = New Point(800, 600)}
            ' The mouse-tracking timer handler is called directly, so each check follows one tick
            ' for a known cursor position.
            Dim tick As MethodInfo = GetType(frmCaptureWindowSelection).GetMethod("tmMouseTracking_Tick", BindingFlags.NonPublic Or BindingFlags.Instance)
            sel.Show()
            TestEnvironment.Pump(200)
            Try
                Dim rcWindow As Rectangle = User32.GetWindowRectangle(frm.Handle)
                ' Two pixels inside the window's left edge, on its frame. There the window itself
                ' is taken, and no accessible object is kept.
                Cursor.Position = New Point(rcWindow.Left + 2, rcWindow.Top + 100)
                tick.Invoke(sel, {Nothing, EventArgs.Empty})
                Assert.Equal("window", sel.txtRole.Text)
                Assert.Equal(CStr(frm.Handle.ToInt32), sel.txtHandle.Text)
                Assert.Equal("WinApi Target", sel.txtCaption.Text)
                Assert.Null(sel.AccessibleObject)

                Dim btn As Control = frm.Controls(0)
                ' Inside the button, the tick takes the push button object and keeps it, with the
                ' button's screen rectangle.
                Cursor.Position = btn.PointToScreen(New Point(10, 10))
                tick.Invoke(sel, {Nothing, EventArgs.Empty})
                Assert.Equal("push button", sel.txtRole.Text)
                Assert.Equal("Press Me", sel.txtName.Text)
                Assert.Equal("WindowsForms10.Button", sel.txtClass.Text)
                Assert.Equal(btn.RectangleToScreen(btn.ClientRectangle), sel.AccessibleObject.Rectangle)
            Finally
                ' Closed in Finally, so a failed assertion does not leave the selection form open
                ' for later tests.
                sel.Close()
            End Try
        End Using
    End Sub

    ''' <summary>A form that records the ids of the WM_HOTKEY messages it gets.</summary>
    Private Class HotkeyTarget
        Inherits Form
        Public ReadOnly Ids As New List(Of Integer)
        Protected Overrides Sub WndProc(ByRef m As Message)
            ' WParam carries the id given when the hotkey was registered, so Ids shows which
            ' registration fired.
            If m.Msg = &H312 Then Ids.Add(m.WParam.ToInt32())
            MyBase.WndProc(m)
        End Sub
    End Class

    <Fact>
    Public Sub HotkeyPressedThroughTheXServer_ReachesTheRegisteringForm_UntilUnregistered_AndAHeldKeyIsRefused()
        Const XK_Control_L As Integer = &HFFE3, XK_F11 As Integer = &HFFC8
        Using frm As New HotkeyTarget
            ' Id 42 is registered for F11 with modifier value 2. Registering the same combination
            ' again under id 43 is refused on the next line.
            Assert.True(User32.RegisterHotkey(frm.Handle, 42, 2, Keys.F11))
            Assert.False(User32.RegisterHotkey(frm.Handle, 43, 2, Keys.F11))
            X11.PressKeys(XK_Control_L, XK_F11)
            ' F11 pressed without the modifier. Ids holding 42 only once after the pump shows that
            ' this press posted nothing.
            X11.PressKeys(XK_F11)
            ' Pumping lets the posted hotkey messages reach WndProc before Ids is checked.
            TestEnvironment.Pump(300)
            Assert.Equal({42}, frm.Ids)

            User32.UnregisterHotkey(frm.Handle.ToInt32(), 42)
            X11.PressKeys(XK_Control_L, XK_F11)
            TestEnvironment.Pump(300)
            ' After unregistering, the same combination no longer reaches the form.
            Assert.Equal({42}, frm.Ids)

            ' Another program that holds the key refuses it to this one.
            Dim display As IntPtr = X11.XOpenDisplay(IntPtr.Zero)
            ' The grab is made on the root window through another connection, with X modifier mask
            ' 4. The registration on the next line then fails.
            X11.GrabKey(display, XK_F11, 4)
            Assert.False(User32.RegisterHotkey(frm.Handle, 42, 2, Keys.F11))
            ' Closing the connection releases its grab.
            X11.XCloseDisplay(display)
        End Using
    End Sub

End Class
