Imports System.Linq
Imports System.Reflection
Imports HelpCapture.Application

''' <summary>
''' Capture and the Screenshot it hands the choice to: the picture of a shown form, its resizing,
''' saving and naming (the part of Screenshot.Capture behind the licence check), and
''' Capture.Execute ending at the licence message or quietly on Cancel.
''' </summary>
Public Class CaptureTests

    ''' <summary>
    ''' Each call makes a new folder under the temp home, named by a GUID in "N" form (32 hex
    ''' digits, no dashes), so tests that write files never find each other's files.
    ''' </summary>
    Private Shared Function NewFolder() As String
        Dim folder As String = Path.Combine(TestEnvironment.TempHome, Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>
    ''' Manual start position keeps SetDesktopBounds from being overridden, and the 500 ms pump lets
    ''' the form paint on screen before a capture reads its pixels.
    ''' </summary>
    Private Shared Function ShowTargetForm(color As Color, bounds As Rectangle) As Form
        Dim frm As New Form With {.Text = "Capture Target", .FormBorderStyle = FormBorderStyle.None, .BackColor = color,
                                  .StartPosition = FormStartPosition.Manual, .ShowInTaskbar = False}
        frm.SetDesktopBounds(bounds.X, bounds.Y, bounds.Width, bounds.Height)
        frm.Show()
        TestEnvironment.Pump(500)
        Return frm
    End Function

    ''' <summary>
    ''' Runs Capture.Execute while a timer plays the user: each of the program's forms that shows
    ''' up is handed to act while it is visible. What was seen is returned in order; Mono's message
    ''' box is recorded with its text and closed. After 20 s every form is closed, so a failing
    ''' capture ends instead of waiting for a user.
    ''' </summary>
    Private Shared Function ExecuteAsUser(lCapture As Capture, act As Action(Of Form, List(Of String))) As List(Of String)
        Dim seen As New List(Of String)
        Dim deadline As Date = Now.AddSeconds(20)
        Using timer As New System.Windows.Forms.Timer With {.Interval = 150}
            AddHandler timer.Tick,
                Sub()
                    ' The list is copied first because act, or Close, can change OpenForms while
                    ' it is being walked.
                    For Each frm As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form).ToList()
                        If Not frm.Visible Then Continue For
                        ' The message box is found by its type name, and its text is read through
                        ' reflection from the private field msgbox_text; this ties the check to
                        ' Mono's message box class.
                        If frm.GetType().Name = "MessageBoxForm" Then
                            seen.Add("message: " & CStr(frm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm)))
                            frm.Close()
                        ElseIf Now > deadline Then
                            frm.Close()
                        ElseIf frm.GetType().Assembly Is GetType(Capture).Assembly Then
                            act(frm, seen)
                        End If
                    Next
                End Sub
            timer.Start()
            ' Ticks arrive through the message loop, so they fire while Execute is showing its
            ' forms; every user action happens inside a tick.
            lCapture.Execute()
        End Using
        Return seen
    End Function

    <Fact>
    Public Sub CaptureImage_ShowsHintThenSelection_AndEndsAtLicenceMessage()
        TestEnvironment.ResetSettings()
        ' Image capture is set as the session action, so Execute takes the image path.
        AppSettings.CaptureAction_Session = AppSettings.CaptureActionKind.hccakCaptureImage
        Dim seen As List(Of String)

        Using target As Form = ShowTargetForm(Color.Lime, New Rectangle(40, 40, 200, 120))
            seen = ExecuteAsUser(New Capture,
                Sub(frm, log)
                    ' The log also serves as state: once "hint" is recorded, a later tick that
                    ' still sees the info form does not click it again. Ticking chkDoNotShow
                    ' before OK is what leaves ShowInfoForCapture False, which is checked at the
                    ' end.
                    If TypeOf frm Is frmInfo AndAlso Not log.Contains("hint") Then
                        log.Add("hint")
                        CType(frm, frmInfo).chkDoNotShow.Checked = True
                        CType(frm, frmInfo).btnOK.PerformClick()
                    ElseIf TypeOf frm Is frmCaptureWindowSelection Then
                        Dim selection = CType(frm, frmCaptureWindowSelection)
                        ' The first tick on the selection moves the cursor to (140, 100), inside
                        ' the target's 40..240 by 40..160. Later ticks wait until the selection
                        ' reports that point and an accessible object, and only then capture.
                        If Not log.Contains("selection") Then
                            log.Add("selection")
                            ' The target stands for another program's window, which the modal
                            ' selection does not disable.
                            target.Enabled = True
                            Cursor.Position = New Point(140, 100)
                        ElseIf selection.Point = New Point(140, 100) AndAlso selection.AccessibleObject IsNot Nothing Then
                            log.Add("hovered " & selection.txtCaption.Text)
                            selection.cmdCapture.PerformClick()
                        End If
                    End If
                End Sub)
        End Using

        ' The four entries are the three user steps plus the licence message box, which ends the
        ' capture.
        Assert.Equal(4, seen.Count)
        Assert.Equal({"hint", "selection", "hovered Capture Target"}, seen.Take(3))
        Assert.StartsWith("message: You don’t have a valid license - ", seen(3))
        Assert.False(AppSettings.ShowInfoForCapture)
        Assert.DoesNotContain(System.Windows.Forms.Application.OpenForms.Cast(Of Form), Function(frm) TypeOf frm Is frmWindowSelectionBorder2)
    End Sub

    <Fact>
    Public Sub CancelledSelection_EndsQuietly_WithAlertsAsTheCaptureSetsThem()
        TestEnvironment.ResetSettings()
        ' With the hint switched off, the selection is the only program form that can appear.
        AppSettings.ShowInfoForCapture = False
        AppSettings.CaptureAction_Session = AppSettings.CaptureActionKind.hccakCaptureImage
        ' The global flag is True while the Capture's own flag is False. The log shows False
        ' during the capture, and the last assert shows True again afterwards.
        Utils.DisplayAlerts = True

        Dim seen As List(Of String) = ExecuteAsUser(New Capture With {.DisplayAlerts = False},
            Sub(frm, log)
                log.Add(frm.GetType().Name & " alerts " & Utils.DisplayAlerts)
                If TypeOf frm Is frmCaptureWindowSelection Then CType(frm, frmCaptureWindowSelection).cmdCancel.PerformClick()
            End Sub)

        ' There is exactly one entry: Cancel closes the selection before the next tick, and no
        ' message box follows.
        Assert.Equal({"frmCaptureWindowSelection alerts False"}, seen)
        Assert.True(Utils.DisplayAlerts)
    End Sub

    <Fact>
    Public Sub PictureOfShownForm_IsResizedAndSavedInSaveFormatWhateverTheExtension()
        TestEnvironment.ResetSettings()
        AppSettings.CaptureAction_Session = AppSettings.CaptureActionKind.hccakCaptureImage
        ' With automatic naming off, FullName is kept exactly as set, with no index added.
        AppSettings.AutomaticNameEnabled = False
        Dim fileName As String = Path.Combine(NewFolder(), "shot.png")

        Using frm As Form = ShowTargetForm(Color.Lime, New Rectangle(500, 300, 200, 120))
            Dim lCapture As New Capture
            lCapture.Image.FullName = fileName
            ' The format is bitmap although the file name ends in .png; the "BM" header check
            ' below shows that SaveFormat decides the file's content.
            lCapture.Image.SaveFormat = stcsiSaveImageFormat.stcsiBitmap
            ' Resizing to 50 % turns the 200x120 form into a 100x60 image, as checked below.
            lCapture.Image.Resize = 50
            Dim shot As New Screenshot With {.ParentCapture = lCapture, .Rectangle = frm.DesktopBounds,
                                             .CaptureType = Screenshot.hcctCaptureType.hcctCaptureRectangle}
            shot.CaptureImage()
            Assert.Equal(50, TestEnvironment.CallPrivate(shot, "ResizeImage"))
            Assert.True(shot.SaveImage())
        End Using

        Dim bytes() As Byte = File.ReadAllBytes(fileName)
        Assert.Equal("BM", System.Text.Encoding.ASCII.GetString(bytes, 0, 2))
        Using bmp As New Bitmap(fileName)
            Assert.Equal(New Size(100, 60), bmp.Size)
            ' The centre pixel must still be mostly green. The tolerance allows for colour
            ' blending from scaling.
            Dim pixel As Color = bmp.GetPixel(50, 30)
            Assert.True(pixel.G > 200 AndAlso pixel.R < 60 AndAlso pixel.B < 60, pixel.ToString)
        End Using
    End Sub

    ''' <summary>
    ''' Traced on the 400x200 bitmap: (100, w100) → width cap 100/400 = 25 % → 100x50. (50, h40) →
    ''' 200x100, then 40/200 = 20 % → 80x40. (100, w120, h150) → height first 150/200 = 75 % →
    ''' 300x150, then width 120/400 = 30 % → 120x60. (0, w100) → no resize, then 25 % → 100x50.
    ''' </summary>
    <Theory>
    <InlineData(100, 100, 0, 100, 50, 25)>
    <InlineData(50, 0, 40, 80, 40, 20)>
    <InlineData(100, 120, 150, 120, 60, 30)>
    <InlineData(0, 100, 0, 100, 50, 25)>
    Public Sub ResizeImage_CapsHeightThenWidthKeepingTheAspect(resize As Integer, maxWidth As Integer, maxHeight As Integer,
                                                               width As Integer, height As Integer, percent As Integer)
        TestEnvironment.ResetSettings()
        ' An image's own Resize 0 reads as the options' value, so 0 is set there too.
        AppSettings.ProjectOptions.ImageSizeConfig.Resize = resize
        Dim lCapture As New Capture
        lCapture.Image.Resize = resize
        lCapture.Image.MaximumWidth = maxWidth
        lCapture.Image.MaximumHeight = maxHeight
        Dim shot As New Screenshot With {.ParentCapture = lCapture}
        ' The bitmap is placed in the private mobjImage so that ResizeImage works on a known
        ' 400x200 image without a screen capture.
        GetType(Screenshot).GetField("mobjImage", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(shot, New Bitmap(400, 200))

        Assert.Equal(percent, TestEnvironment.CallPrivate(shot, "ResizeImage"))
        Assert.Equal(New Size(width, height), shot.image.Size)
    End Sub

    <Fact>
    Public Sub AutomaticNames_TakeNextFreeIndexAndReplaceEverySubstitution()
        TestEnvironment.ResetSettings()
        Dim folder As String = NewFolder()
        Dim name As String = Path.Combine(folder, "shot.png")
        Dim shot As New Screenshot With {.ParentCapture = New Capture}

        AppSettings.AutomaticNameEnabled = True
        ' No file exists yet, so the name comes back unchanged.
        Assert.Equal(name, TestEnvironment.CallPrivate(shot, "AddIndex", name))
        File.WriteAllText(name, "")
        ' Once shot.png exists, index 1 is placed before the extension.
        Assert.Equal(Path.Combine(folder, "shot1.png"), TestEnvironment.CallPrivate(shot, "AddIndex", name))
        File.WriteAllText(Path.Combine(folder, "shot3.png"), "")
        File.WriteAllText(Path.Combine(folder, "shot12.bmp"), "")
        ' With shot3.png and shot12.bmp present, the result is shot13. The index follows the
        ' highest existing one, whatever the extension, and the gap at 2 is not reused.
        Assert.Equal(Path.Combine(folder, "shot13.png"), TestEnvironment.CallPrivate(shot, "AddIndex", name))
        AppSettings.AutomaticNameEnabled = False
        ' When automatic naming is off, the name is returned unchanged even though the file
        ' exists.
        Assert.Equal(name, TestEnvironment.CallPrivate(shot, "AddIndex", name))

        Assert.Matches("^page_" & Format(Now, "yyyyMMdd") & "_[0-9]{6}$", CStr(TestEnvironment.CallPrivate(shot, "ReplaceSubst", "page_[YYYYMMDD]_[hhmmss]")))
        GetType(Screenshot).GetField("mTopObjectName", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(shot, "My Window *?/1")
        ' "My Window *?/1" becomes "My_Window_1": spaces turn into underscores, and *, ? and / are
        ' dropped.
        Assert.Equal("My_Window_1", TestEnvironment.CallPrivate(shot, "ReplaceSubst", "[Top Object Name]"))
    End Sub

    <Fact>
    Public Sub SelectionHooks_SeeAButtonReleasedOverAnotherClientsWindow_AndPrintScreenTakesTheCapture()
        ' This is a separate X display connection, so the window created below belongs to another
        ' client, not to this process's forms.
        Dim display As IntPtr = X11.XOpenDisplay(IntPtr.Zero)
        Dim clicks As New List(Of MouseEventArgs)
        Try
            Using listener As New MouseKeyboardActivityMonitor.MouseHookListener(New MouseKeyboardActivityMonitor.WinApi.GlobalHooker())
                AddHandler listener.MouseClick, Sub(sender, e) clicks.Add(e)
                listener.Enabled = True
                ' The window covers 900..1100 by 700..850, so the click at (1000, 760) lands
                ' inside it.
                X11.CreateWindow(display, X11.XDefaultRootWindow(display), New Rectangle(900, 700, 200, 150))
                ' XSync makes sure the window exists on the server before the click is sent.
                X11.XSync(display, False)
                TestEnvironment.Pump(200)
                X11.Click(New Point(1000, 760))
                TestEnvironment.Pump(300)
            End Using
        Finally
            X11.XCloseDisplay(display)
        End Try
        ' The global hook must report exactly one left click, at those screen coordinates.
        Dim click As MouseEventArgs = Assert.Single(clicks)
        Assert.Equal(MouseButtons.Left, click.Button)
        Assert.Equal(New Point(1000, 760), click.Location)

        ' As a dialog over another open form, as over the tray form: PrintScreen takes the capture
        ' and gives that form its input back, or it could not close afterwards (Exit). A second
        ' tick ends a dialog that the key did not end.
        Dim selection As New frmCaptureWindowSelection With {.StartPosition = FormStartPosition.Manual, .Location = New Point(800, 100)}
        Dim ticks As Integer
        ' The other form is open, so the selection dialog runs modally over it and disables it,
        ' much as it does over the tray form.
        Using other As Form = ShowTargetForm(Color.White, New Rectangle(100, 100, 50, 50)), press As New Timer With {.Interval = 500}
            AddHandler press.Tick, Sub()
                                       ticks += 1
                                       ' &HFF61 is the X11 Print keysym. The first tick presses
                                       ' it, and any later tick closes the dialog.
                                       If ticks = 1 Then X11.PressKeys(&HFF61) Else selection.Close()
                                   End Sub
            ' The timer starts only once the dialog is shown, so the key reaches a visible dialog.
            AddHandler selection.Shown, Sub() press.Start()
            Try
                selection.ShowDialog()
                Assert.True(selection.StartCapture)
                Assert.True(other.Enabled)
            Finally
                ' Dismiss runs in Finally, so the dialog is torn down even when an assert fails.
                selection.Dismiss()
            End Try
        End Using

        ' A cancelled selection leaves no hook behind: a later PrintScreen takes no capture.
        Dim cancelled As New frmCaptureWindowSelection With {.StartPosition = FormStartPosition.Manual, .Location = New Point(800, 100)}
        AddHandler cancelled.Shown, Sub() cancelled.cmdCancel.PerformClick()
        cancelled.ShowDialog()
        ' The key is pressed after the cancel, with a 600 ms pump so that any remaining hook would
        ' have had time to act.
        X11.PressKeys(&HFF61)
        TestEnvironment.Pump(600)
        Assert.False(cancelled.StartCapture)
        ' ShowDialog does not dispose the form, so it is disposed here.
        cancelled.Dispose()
    End Sub

    ''' <summary>
    ''' The search for the first object lying within the captured area (the [Top Object Name] of a
    ''' file name) builds each object's children once and stops at the button.
    ''' </summary>
    <Fact>
    Public Sub FirstObjectNameSearch_BuildsEachChildOnce()
        Using frm As Form = ShowTargetForm(Color.White, New Rectangle(300, 300, 300, 200))
            Dim button As New Button With {.Text = "Print", .Bounds = New Rectangle(20, 20, 90, 30)}
            frm.Controls.Add(button)
            TestEnvironment.Pump(200)
            ' The button's rectangle in screen coordinates is grown by 5 px on each side, giving
            ' 100x40, so the button lies wholly inside the source area.
            Dim rcArea As Rectangle = button.RectangleToScreen(button.ClientRectangle)
            rcArea.Inflate(5, 5)
            Dim ao As New AccessibleObject With {.WindowHandle = frm.Handle, .SourceRectangle = rcArea}
            ' This global flag makes Initialize only look for the first object's name. The Finally
            ' block resets the flag and the name so that later tests see neither.
            GlobalVars.GetOnlyNameOfFirstAccessibleObject = True
            Try
                ' No writer is passed, so the search writes no XML.
                ao.Initialize(Nothing, 0, 0, 0, False, False)
                Assert.Equal("Print", GlobalVars.NameOfFirstAccessibleObject)
                ' Only one child is built: the search stops at the button.
                Assert.Equal(1, ao.Children.Count)
            Finally
                GlobalVars.GetOnlyNameOfFirstAccessibleObject = False
                GlobalVars.NameOfFirstAccessibleObject = Nothing
            End Try
        End Using
    End Sub

End Class
