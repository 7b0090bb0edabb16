Imports System.Linq
Imports System.Runtime.ExceptionServices
Imports HelpCapture.Application

''' <summary>
''' The public object model as another program drives it: Application's options, a Capture's
''' Image and Text names, and the capture settings dialog opened through Image.Dialog.
''' </summary>
Public Class ObjectModelTests

    ''' <summary>
    ''' Sets the root folder, automatic naming and image format the names are built from.
    ''' </summary>
    Private Shared Function UseRootFolder(strDefaultFileName As String) As String
        ' The root folder is saved to the options file, because names are built from there: images
        ' under root/Images and texts in root itself.
        TestEnvironment.ResetSettings()
        Dim strRoot As String = Path.Combine(TestEnvironment.TempHome, "Docs")
        AppSettings.Options.GeneralConfig.RootFolder = strRoot
        AppSettings.Options.Save(AppSettings.OptionsFile)
        AppSettings.DefaultFileName = strDefaultFileName
        AppSettings.AutomaticNameEnabled = True
        ' The JPEG format gives built image names the .jpg extension.
        AppSettings.ImageFormat = stcsiSaveImageFormat.stcsiJpeg
        Return strRoot
    End Function

    <Fact>
    Public Sub Application_SettersSaveTheOptionsFile_GettersReadItBack()
        TestEnvironment.ResetSettings()
        Dim app As New HelpCapture.Application
        app.ImageFolder = "Pictures"
        app.DefaultImageSaveFormat = stcsiSaveImageFormat.stcsiGif
        app.DefaultFileName = "page"
        app.AutomaticFileNamingEnabled = True

        ' The options file is reopened from disk, which shows that each setter saved it at once;
        ' the format is stored as the text "gif".
        Dim saved = ConfigManager.Options.Open(AppSettings.OptionsFile).StoringConfig
        Assert.Equal({"Pictures", "gif", "page"}, {saved.ImageFolder, saved.ImageFormat, saved.DefaultFileName})
        Assert.True(saved.AutomaticNameEnabled)

        ' With the in-memory options cleared, the second Application has to read its values back
        ' from the file.
        AppSettings.Options = Nothing
        AppSettings.ProjectOptions = Nothing
        app = New HelpCapture.Application
        Assert.Equal("Pictures", app.ImageFolder)
        Assert.Equal(stcsiSaveImageFormat.stcsiGif, app.DefaultImageSaveFormat)
        Assert.Equal("page", app.DefaultFileName)
        Assert.True(app.AutomaticFileNamingEnabled)
    End Sub

    <Fact>
    Public Sub ImageAndTextNames_BuiltFromOptions_ExplicitNameKept()
        Dim strRoot As String = UseRootFolder("shot")
        Dim capture As New Capture
        ' The built name is root/Images plus DefaultFileName plus the extension of ImageFormat.
        Assert.Equal(Path.Combine(strRoot, "Images", "shot.jpg"), capture.Image.FullName)
        Assert.Equal(Path.Combine(strRoot, "Images"), capture.Image.Path)
        ' The Images folder exists once the name has been built.
        Assert.True(Directory.Exists(capture.Image.Path))
        Assert.Equal(stcsiSaveImageFormat.stcsiJpeg, capture.Image.SaveFormat)
        ' The text name sits directly in the root folder, with the .htm extension.
        Assert.Equal(Path.Combine(strRoot, "shot.htm"), capture.Text.FullName)

        ' Without automatic naming there is no name to build.
        AppSettings.AutomaticNameEnabled = False
        ' With automatic naming off, FullName is Nothing.
        Assert.Null(New Capture().Image.FullName)

        capture = New Capture
        ' An explicit name is kept as given, its folder becomes Path, and Capture reads True.
        capture.Image.FullName = "/var/tmp/manual/window.bmp"
        Assert.Equal("/var/tmp/manual/window.bmp", capture.Image.FullName)
        Assert.Equal("/var/tmp/manual", capture.Image.Path)
        Assert.True(capture.Image.Capture)
    End Sub

    <Fact>
    Public Sub CaptureSettingsDialog_ShowsImageValues_OkWritesEditsBack()
        Dim strRoot As String = UseRootFolder("shot")
        Dim capture As New Capture
        capture.Image.ImageName = "Main window"
        capture.Image.ShortDescription = "before"
        Dim strJpg As String = capture.Image.FullName
        Dim failure As Exception = Nothing
        Dim done As Boolean = False

        ' Show blocks while the dialog is open, so a timer plays the user. An assert that fails
        ' inside a tick is kept in failure and rethrown at the end with its stack; done stops
        ' later ticks from acting again.
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    Dim f = System.Windows.Forms.Application.OpenForms.OfType(Of frmCaptureSettings).FirstOrDefault()
                    If f Is Nothing OrElse Not f.Visible OrElse done Then Return
                    done = True
                    Try
                        ' Opened through Image.Dialog, the dialog shows only the image tab.
                        Assert.Equal({"tabImage"}, f.tbcSettings.TabPages.Cast(Of TabPage).Select(Function(p) p.Name))
                        Assert.Equal(strJpg, f.txtImageFileFullName.Text)
                        ' Index 1 is the JPEG entry of the format list.
                        Assert.Equal(1, f.cboImageFormat.SelectedIndex)
                        Assert.Equal("Main window", f.txtImageName.Text)
                        Assert.Equal("before", f.txtShortDescription.Text)
                        ' OK stays disabled until something is edited.
                        Assert.False(f.cmdOk.Enabled)

                        ' The extension follows the format, and the format the extension.
                        f.cboImageFormat.SelectedIndex = 3
                        ' Index 3 gives a .png extension, and below, a .gif name selects index 2.
                        Assert.Equal(Path.ChangeExtension(strJpg, ".png"), f.txtImageFileFullName.Text)
                        f.txtImageFileFullName.Text = Path.Combine(strRoot, "after.gif")
                        Assert.Equal(2, f.cboImageFormat.SelectedIndex)
                        f.txtShortDescription.Text = "edited"
                        ' Help leaves the dialog open.
                        f.cmdHelp.PerformClick()
                        Assert.Equal(DialogResult.None, f.DialogResult)
                        f.cmdOk.PerformClick()
                    Catch ex As Exception
                        failure = ex
                    End Try
                    ' The dialog is closed if still open, so Show returns even after a failed
                    ' assert.
                    If f.Visible Then f.Close()
                End Sub
            timer.Start()
            capture.Image.Dialog.Show()
        End Using

        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
        Assert.True(done, "the dialog never showed")
        Assert.Equal(Path.Combine(strRoot, "after.gif"), capture.Image.FullName)
        Assert.Equal(stcsiSaveImageFormat.stcsiGif, capture.Image.SaveFormat)
        Assert.Equal("edited", capture.Image.ShortDescription)
        ' ImageName was not edited, so it keeps its earlier value.
        Assert.Equal("Main window", capture.Image.ImageName)
    End Sub
End Class
