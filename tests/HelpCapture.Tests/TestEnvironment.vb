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
End Module
