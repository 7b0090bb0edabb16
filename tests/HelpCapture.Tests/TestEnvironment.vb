Imports System.Linq
Imports System.Reflection

''' <summary>
''' Points the app-data and documents folders at a fresh temporary folder (once per test run) and
''' clears what AppSettings caches, so each test starts from the default options file.
''' </summary>
Friend Module TestEnvironment
    Friend ReadOnly TempHome As String = CreateTempHome()

    Private Function CreateTempHome() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "HelpCaptureTests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Environment.SetEnvironmentVariable("HOME", folder)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(folder, "config"))
        Return folder
    End Function

    ''' <summary>Deletes the options files and forgets the cached settings.</summary>
    Friend Sub ResetSettings()
        If Directory.Exists(AppSettings.AppDataFolder) Then Directory.Delete(AppSettings.AppDataFolder, True)
        For Each name As String In {"_options", "_projectOptions", "_optionsFile", "_projectOptionsFile", "_HtmlTemplate"}
            Dim field As FieldInfo = GetType(AppSettings).GetField(name, BindingFlags.NonPublic Or BindingFlags.Static)
            If field IsNot Nothing Then field.SetValue(Nothing, Nothing)
        Next
        AppSettings.CreateOptionsFileIfNotExists()
    End Sub

    ''' <summary>Lets the forms draw themselves for the given time.</summary>
    Friend Sub Pump(milliseconds As Integer)
        Dim until As Date = Now.AddMilliseconds(milliseconds)
        Do While Now < until
            System.Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>Closes every visible message box, adding its text to messages.</summary>
    Friend Sub CloseMessageBoxes(messages As List(Of String))
        For Each open As Form In System.Windows.Forms.Application.OpenForms.Cast(Of Form).ToList()
            Dim text As FieldInfo = open.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If text IsNot Nothing AndAlso open.Visible Then
                messages.Add(CStr(text.GetValue(open)))
                open.Close()
            End If
        Next
    End Sub

    ''' <summary>Calls a private member of a Screenshot.</summary>
    Friend Function CallPrivate(shot As Screenshot, name As String, ParamArray args() As Object) As Object
        Return GetType(Screenshot).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(shot, args)
    End Function
End Module
