Imports System.Linq
Imports System.Runtime.ExceptionServices

''' <summary>
''' The start of Help Capture (frmScreenCapture as Program.Main runs it: data files, options file,
''' tray icon and menu, Exit) and the options file as AppSettings reads and writes it.
''' </summary>
Public Class SettingsTests

    ''' <summary>Texts of the message boxes shown during a start (each is closed at once).</summary>
    Private ReadOnly mMessages As New List(Of String)

    Private Shared ReadOnly Property AppDataStylesheet As String
        Get
            Return Path.Combine(AppSettings.AppDataFolder, "capture2tree.xsl")
        End Get
    End Property

    ''' <summary>
    ''' Runs a new frmScreenCapture as the program's main form. Once it has started, check runs
    ''' and the Exit menu item is clicked; Run must then return. A failed check is thrown here.
    ''' </summary>
    Private Sub Start(Optional check As Action(Of frmScreenCapture) = Nothing)
        Dim failure As Exception = Nothing
        Dim started As Date = Now
        Dim checked As Boolean = False
        Using form As New frmScreenCapture, timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    TestEnvironment.CloseMessageBoxes(mMessages)
                    If check IsNot Nothing AndAlso Not checked AndAlso form.NotifyIcon1.Visible Then
                        checked = True
                        Try
                            check(form)
                        Catch ex As Exception
                            failure = ex
                        End Try
                        form.mnuExit.PerformClick()
                    ElseIf (Now - started).TotalSeconds > 20 AndAlso Not form.IsDisposed Then
                        failure = New TimeoutException("the program did not end")
                        form.Close()
                    End If
                End Sub
            timer.Start()
            System.Windows.Forms.Application.Run(form)
            timer.Stop()
        End Using
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
        Assert.True(check Is Nothing OrElse checked, "the tray icon never showed")
    End Sub

    <Fact>
    Public Sub Start_WritesDefaultOptions_CopiesStylesheet_ShowsTrayMenuWithHotkeys_ExitEnds()
        TestEnvironment.ResetSettings()
        File.Delete(AppSettings.OptionsFile)
        File.Delete(AppDataStylesheet)

        Start(Sub(f)
                  Assert.Equal(Global.HelpCapture.My.Resources.Resources.Options, File.ReadAllText(AppSettings.OptionsFile))
                  Assert.Equal(File.ReadAllText(Path.Combine(AppSettings.AppPath, "capture2tree.xsl")), File.ReadAllText(AppDataStylesheet))
                  Assert.Same(f.ContextMenuStrip1, f.NotifyIcon1.ContextMenuStrip)
                  Assert.NotNull(f.NotifyIcon1.Icon)
                  Dim shown = f.ContextMenuStrip1.Items.OfType(Of ToolStripMenuItem).Where(Function(i) i.Available).Select(Function(i) i.Text.Trim())
                  Assert.Equal({"Generate Document", "Drag Drop Captured Items", "Capture Image", "Image to Clipboard", "Options", "Help", "Exit"}, shown)
                  Assert.Equal(Keys.F10, f.mnuGenerateDocument.ShortcutKeys)
                  Assert.Equal(Keys.Alt Or Keys.F10, f.mnuDragDropCapturedItems.ShortcutKeys)
                  Assert.Equal(Keys.Control Or Keys.F10, f.mnuCaptureImage.ShortcutKeys)
              End Sub)
        Assert.Empty(mMessages)

        ' The menu's shortcut texts follow the hotkeys saved in the options.
        Dim options = ConfigManager.Options.Open(AppSettings.OptionsFile)
        options.HotkeysConfig.ImageToClipboard = "Ctrl+Shift+F11"
        options.HotkeysConfig.GenerateDocument = "Alt+F9"
        options.Save(AppSettings.OptionsFile)
        Start(Sub(f)
                  Assert.Equal(Keys.Control Or Keys.Shift Or Keys.F11, f.mnuImageToClipboard.ShortcutKeys)
                  Assert.Equal(Keys.Alt Or Keys.F9, f.mnuGenerateDocument.ShortcutKeys)
              End Sub)
    End Sub

    <Fact>
    Public Sub Start_WithoutStylesheetBesideProgram_SaysSoAndEnds()
        TestEnvironment.ResetSettings()
        File.Delete(AppDataStylesheet)
        Dim strStylesheet As String = Path.Combine(AppSettings.AppPath, "capture2tree.xsl")
        File.Move(strStylesheet, strStylesheet & ".away")
        Try
            Start()
        Finally
            File.Move(strStylesheet & ".away", strStylesheet)
        End Try
        Assert.Equal(1, mMessages.Count)
        Assert.Contains("capture2tree.xsl"" is missing", mMessages(0))
        Assert.False(File.Exists(AppDataStylesheet))
    End Sub

    ''' <summary>
    ''' Reads the options file again, as a new run of the program would.
    ''' </summary>
    Private Shared Sub ForgetCachedOptions()
        AppSettings.Options = Nothing
        AppSettings.ProjectOptions = Nothing
    End Sub

    <Fact>
    Public Sub Options_RoundTripThroughAppSettings_WithImageFormatRules()
        TestEnvironment.ResetSettings()
        Assert.Equal(3, AppSettings.ImageFormat)
        Assert.Equal("Images", AppSettings.ImageFolder)
        Assert.Equal("screenshot", AppSettings.DefaultFileName)
        Assert.Equal(100, AppSettings.Resize)
        Assert.True(AppSettings.ShowInfoForCapture)
        Assert.Equal("support@capturetool.example", AppSettings.EmailTo)

        AppSettings.ImageFolder = "Shots"
        AppSettings.ImageFormat = 1
        AppSettings.TextFolder = "Texts"
        AppSettings.DefaultFileName = "[YYYYMMDD]"
        AppSettings.AutomaticNameEnabled = True
        AppSettings.HTMLEditor = "/usr/bin/editor"
        AppSettings.ShowInfoForCapture = False
        Dim options = ConfigManager.Options.Open(AppSettings.OptionsFile)
        Assert.Equal("jpg", options.StoringConfig.ImageFormat)
        options.UnhandledExceptionManagerConfig.EmailTo = "help@example.org"
        options.Save(AppSettings.OptionsFile)

        ForgetCachedOptions()
        Assert.Equal("Shots", AppSettings.ImageFolder)
        Assert.Equal(1, AppSettings.ImageFormat)
        Assert.Equal("Texts", AppSettings.TextFolder)
        Assert.Equal("[YYYYMMDD]", AppSettings.DefaultFileName)
        Assert.True(AppSettings.AutomaticNameEnabled)
        Assert.Equal("/usr/bin/editor", AppSettings.HTMLEditor)
        Assert.False(AppSettings.ShowInfoForCapture)
        Assert.Equal("help@example.org", AppSettings.EmailTo)

        ' Names are matched in lower case; an unknown name reads as png (3), an index out of
        ' range is saved as png.
        options = ConfigManager.Options.Open(AppSettings.OptionsFile)
        options.StoringConfig.ImageFormat = "GIF"
        options.Save(AppSettings.OptionsFile)
        ForgetCachedOptions()
        Assert.Equal(2, AppSettings.ImageFormat)
        AppSettings.ProjectOptions.StoringConfig.ImageFormat = "webp"
        Assert.Equal(3, AppSettings.ImageFormat)
        AppSettings.ImageFormat = 9
        Assert.Equal("png", ConfigManager.Options.Open(AppSettings.OptionsFile).StoringConfig.ImageFormat)
    End Sub

    <Fact>
    Public Sub ProjectOptionsFile_KeepsProjectSettingsApart_AndGivesTheRootFolder()
        TestEnvironment.ResetSettings()
        Dim strProjectFile As String = Path.Combine(TestEnvironment.TempHome, "project", "Manual.hproj")
        Assert.Equal(AppSettings.OptionsFile, AppSettings.ProjectOptionsFile)

        ' A project file that does not exist yet starts from the defaults.
        AppSettings.ProjectOptionsFile = strProjectFile
        Assert.Equal("Images", AppSettings.ImageFolder)
        AppSettings.ImageFolder = "ManualImages"
        AppSettings.ImageEditor = "/usr/bin/gimp"
        Assert.Equal(Path.GetDirectoryName(strProjectFile), AppSettings.RootFolder)

        Dim project = ConfigManager.Options.Open(strProjectFile)
        Dim user = ConfigManager.Options.Open(AppSettings.OptionsFile)
        Assert.Equal("ManualImages", project.StoringConfig.ImageFolder)
        Assert.Equal("Images", user.StoringConfig.ImageFolder)
        Assert.Equal("/usr/bin/gimp", user.EditorsConfig.ImageEditor)
        Assert.Equal("", project.EditorsConfig.ImageEditor)

        ' Back on the user options file, both are one object again, so no save undoes another.
        AppSettings.ProjectOptionsFile = AppSettings.OptionsFile
        Assert.Same(AppSettings.Options, AppSettings.ProjectOptions)
        TestEnvironment.ResetSettings()
    End Sub
End Class
