''' <summary>
''' Drives Help Capture from another program through its public object model: sets and reads back
''' the options, names a capture, and with an argument opens a dialog or runs the capture.
''' Usage: ObjectModel.exe [settings|options|window|rectangle]
''' </summary>
Module Program

    <STAThread()> _
    Sub Main(ByVal args() As String)
        Dim app As New Application
        Dim cap As New Capture

        ' ***** The options are written to the options file as they are set
        app.ImageFolder = "Images"
        app.DefaultFileName = "example"
        app.DefaultImageSaveFormat = stcsiSaveImageFormat.stcsiPng
        app.AutomaticFileNamingEnabled = True
        Console.WriteLine("Version: " & app.Version)
        Console.WriteLine("ImageFolder: " & app.ImageFolder)
        Console.WriteLine("DefaultFileName: " & app.DefaultFileName)
        Console.WriteLine("DefaultImageSaveFormat: " & app.DefaultImageSaveFormat.ToString())
        Console.WriteLine("AutomaticFileNamingEnabled: " & app.AutomaticFileNamingEnabled)

        ' ***** The names are built from the options above
        cap.Image.ShortDescription = "Example capture"
        Console.WriteLine("Image.FullName: " & cap.Image.FullName)
        Console.WriteLine("Text.FullName: " & cap.Text.FullName)

        If args.Length = 0 Then Exit Sub
        Select Case args(0)
            Case "settings"
                ' The capture settings dialog writes its fields back on OK only
                cap.Image.Dialog.Show()
                With cap.Image
                    Console.WriteLine("Image.FullName: " & .FullName)
                    Console.WriteLine("Image.SaveFormat: " & .SaveFormat.ToString())
                    Console.WriteLine("Image.ImageName: " & .ImageName)
                    Console.WriteLine("Image.ShortDescription: " & .ShortDescription)
                    Console.WriteLine("Image.LongDescription: " & .LongDescription)
                End With
            Case "options"
                app.DefaultOptionsDialog()
            Case "window", "rectangle"
                ' The user picks the window or drags the rectangle; the licence check follows
                If args(0) = "rectangle" Then cap.Selection = Capture.stccSelection.stccRectangle
                cap.Execute()
        End Select
    End Sub

End Module
