Module Program

    Declare Function SetProcessDPIAware Lib "user32.dll" () As Boolean
    <STAThread()> _
    Sub Main()
        ' SetProcessDPIAware exists only on Windows 6.0 and later.
        If Environment.OSVersion.Version.Major >= 6 Then SetProcessDPIAware()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Application.Run(New frmScreenCapture())
    End Sub

End Module
