''' <summary>
''' Starts the program: marks the process DPI aware where Windows allows it, turns on visual styles,
''' then runs frmScreenCapture as the main form.
''' </summary>
Module Program

    Declare Function SetProcessDPIAware Lib "user32.dll" () As Boolean
    <STAThread()> _
    Sub Main()
        ' SetProcessDPIAware exists only on Windows 6.0 and later.
        If Environment.OSVersion.Version.Major >= 6 Then SetProcessDPIAware()
        System.Windows.Forms.Application.EnableVisualStyles()
        ' This must come before any window is created, or Windows Forms throws.
        System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)
        System.Windows.Forms.Application.Run(New frmScreenCapture())
    End Sub

End Module
