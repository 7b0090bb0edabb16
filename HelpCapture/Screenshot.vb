' Takes a screenshot of the screen, a rectangle or a window, and can also walk the accessibility
' tree under it to build an XML description that stylesheets turn into an HTML or XML document.
' Capture is the entry point. It grabs the image, decides from the session action whether image
' and text are wanted, resizes, runs CaptureText, checks the license, saves or copies the image,
' then starts an editor or viewer. Output paths come from SetParamsForSaving, which expands name
' placeholders and may open save dialogs. Cancelling a dialog sets UserCancel, which later steps
' test before going on. The caller must set ParentCapture, the geometry, the window handle, the
' cursor position and the accessible object before calling Capture, and the image is disposed when
' Capture ends.
Imports System.IO
Imports System.Xml
Imports System.Xml.Xsl
Imports System.Xml.XPath
Imports System.Drawing.Imaging
Imports System.ComponentModel
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Web
Imports System.Runtime.InteropServices
Imports Accessibility
Imports System.Drawing.Drawing2D

Friend Class Screenshot

    Private Const cNameModule As String = "Screenshot"

    ''' <summary>
    ''' Holds the accessibility walker only while CaptureText runs, so that its ChildDetected and
    ''' Complete events can drive the progress form.
    ''' </summary>
    Private WithEvents AccObject As AccessibleObject

    ''' <summary>
    ''' The captured bitmap, owned by this instance. ResizeImage replaces it with a new bitmap and
    ''' disposes the old one, and Capture disposes it on exit.
    ''' </summary>
    Private mobjImage As System.Drawing.Image

    ''' <summary>
    ''' Empty means no image path has been chosen yet, and SaveImage then calls SetParamsForSaving
    ''' to choose one.
    ''' </summary>
    Private mstrImageFullName As String = ""
    ''' <summary>
    ''' Starts as the path chosen for the text. CaptureText overwrites it with the file it actually
    ''' wrote, whose extension may differ.
    ''' </summary>
    Private mstrTextFullName As String = ""
    Private mCaptureType As hcctCaptureType
    ''' <summary>
    ''' Both formats are resolved in SetParamsForSaving, and the save dialogs use them to pick the
    ''' initial filter.
    ''' </summary>
    Private mImageType As stcsiSaveImageFormat
    Private mTextType As stcstSaveTextFormat

    Private mWindowHandle As IntPtr
    Private mLeft As Integer
    Private mTop As Integer
    Private mWidth As Integer
    Private mHeight As Integer
    Private mCursorPosX As Integer
    Private mCursorPosY As Integer
    Private mobjAccessibleObject As Accessibility.IAccessible
    ''' <summary>
    ''' Stays empty until it is set or until the Rectangle getter fills it from the window handle.
    ''' </summary>
    Private mRectangle As Rectangle
    Private mAccessibleObjectId As Integer
    ''' <summary>
    ''' A cache for the name found by the first accessibility walk; see the TopObjectName getter.
    ''' </summary>
    Private mTopObjectName As String

    Private mPredefinedFileName As String
    ''' <summary>
    ''' Set only by the save dialogs when the user dismisses them or picks no name. Capture clears
    ''' it at the start of each run.
    ''' </summary>
    Private UserCancel As Boolean
    ''' <summary>
    ''' Must be set before Capture runs, since the image and text settings, formats and names are
    ''' all read from it.
    ''' </summary>
    Private mParentCapture As Capture

    ''' <summary>
    ''' Created hidden, and only when text is captured outside debug mode. The walker events may
    ''' close it early, and Capture closes it on exit.
    ''' </summary>
    Private mfrmProgress As frmProgress

    Private mUseHighQualityOnResize As Boolean = True

    Friend Property ImageFullName() As String
        Get
            ImageFullName = mstrImageFullName
        End Get
        Set(ByVal Value As String)
            mstrImageFullName = Value
        End Set
    End Property

    Friend ReadOnly Property TextFullName() As String
        Get
            TextFullName = mstrTextFullName
        End Get
    End Property

    Friend Property UseHighQualityOnResize() As Boolean
        Get
            UseHighQualityOnResize = mUseHighQualityOnResize
        End Get
        Set(ByVal Value As Boolean)
            mUseHighQualityOnResize = Value
        End Set
    End Property

    Friend Property ParentCapture() As Capture
        Get
            ParentCapture = mParentCapture
        End Get
        Set(ByVal Value As Capture)
            mParentCapture = Value
        End Set
    End Property

    Private Property TopObjectName() As String
        Get
            ' The first read runs a full accessibility walk through GetTopObjectName and caches
            ' the result. The fallback "Nameless" is cached like any other name, but a Nothing
            ' result is not, because Len of Nothing is 0, so the next read walks again.
            If Len(mTopObjectName) = 0 Then mTopObjectName = GetTopObjectName()
            TopObjectName = mTopObjectName
        End Get
        Set(ByVal Value As String)
            mTopObjectName = Value
        End Set
    End Property

    Public Property AccessibleObjectId() As Integer
        Get
            AccessibleObjectId = mAccessibleObjectId
        End Get
        Set(ByVal Value As Integer)
            mAccessibleObjectId = Value
        End Set
    End Property

    Public Property Rectangle() As Rectangle
        Get
            ' Fetched lazily, only when no rectangle has been set and a window handle exists. This
            ' path does not update Left, Top, Width and Height; only the setter does.
            If mRectangle.IsEmpty AndAlso Not WindowHandle = IntPtr.Zero Then
                mRectangle = User32.GetWindowRectangle(WindowHandle)
            End If
            Rectangle = mRectangle
        End Get
        Set(ByVal Value As Rectangle)
            ' The setter copies the rectangle into the four coordinate fields, which CaptureImage
            ' reads for rectangle and accessible captures.
            mRectangle = Value
            mLeft = Value.Left
            mTop = Value.Top
            mWidth = Value.Width
            mHeight = Value.Height
        End Set
    End Property

    Public Property CursorPosX() As Integer
        Get
            CursorPosX = mCursorPosX
        End Get
        Set(ByVal Value As Integer)
            mCursorPosX = Value
        End Set
    End Property

    Public Property CursorPosY() As Integer
        Get
            CursorPosY = mCursorPosY
        End Get
        Set(ByVal Value As Integer)
            mCursorPosY = Value
        End Set
    End Property

    Public Property AccessibleObject() As Accessibility.IAccessible
        Get
            AccessibleObject = mobjAccessibleObject
        End Get
        Set(ByVal Value As Accessibility.IAccessible)
            mobjAccessibleObject = Value
        End Set
    End Property

    Public Property Left() As Integer
        Get
            Left = mLeft
        End Get
        Set(ByVal Value As Integer)
            mLeft = Value
        End Set
    End Property

    Public Property Top() As Integer
        Get
            Top = mTop
        End Get
        Set(ByVal Value As Integer)
            mTop = Value
        End Set
    End Property

    Public Property Width() As Integer
        Get
            Width = mWidth
        End Get
        Set(ByVal Value As Integer)
            mWidth = Value
        End Set
    End Property

    Public Property Height() As Integer
        Get
            Height = mHeight
        End Get
        Set(ByVal Value As Integer)
            mHeight = Value
        End Set
    End Property

    Public Property WindowHandle() As IntPtr
        Get
            WindowHandle = mWindowHandle
        End Get
        Set(ByVal Value As IntPtr)
            mWindowHandle = Value
        End Set
    End Property

    ''' <summary>
    ''' Only Screen, Rectangle, Accessible, Window, ActiveWindow and ActiveWindowClient have a
    ''' branch in CaptureImage and ScreenshotType; Default and Animated capture no image and get an
    ''' empty type label.
    ''' </summary>
    Public Enum hcctCaptureType
        hcctCaptureDefault
        hcctCaptureScreen
        hcctCaptureRectangle
        hcctCaptureWindow
        hcctCaptureAccessible
        hcctCaptureActiveWindow
        hcctCaptureActiveWindowClient
        hcctCaptureAnimated
    End Enum

    Public Property CaptureType() As hcctCaptureType
        Get
            CaptureType = mCaptureType
        End Get
        Set(ByVal Value As hcctCaptureType)
            mCaptureType = Value
        End Set
    End Property

    Private Function GetImageType() As stcsiSaveImageFormat
        ' A Default format on the capture falls back to the application-wide setting, cast to the
        ' same enum.
        If ParentCapture.Image.SaveFormat = stcsiSaveImageFormat.stcsiDefault Then
            Return CType(AppSettings.ImageFormat, stcsiSaveImageFormat)
        Else
            Return ParentCapture.Image.SaveFormat
        End If
    End Function

    Private Function GetTextType() As stcstSaveTextFormat
        ' Same fallback rule for the text format: Default defers to the application setting.
        If ParentCapture.Text.SaveFormat = stcstSaveTextFormat.stcstDefault Then
            Return CType(AppSettings.TextFormat, stcstSaveTextFormat)
        Else
            Return ParentCapture.Text.SaveFormat
        End If
    End Function

    ''' <summary>
    ''' Returns the live bitmap field itself. After Capture finishes this is Nothing, because the
    ''' bitmap is disposed in the cleanup block.
    ''' </summary>
    Public ReadOnly Property image() As System.Drawing.Image
        Get
            Return mobjImage
        End Get
    End Property

    ''' <summary>
    ''' Returns True only when the run gets to the end with no error flagged. A cancel, a failed
    ''' license check or a failed text capture jumps to the cleanup label and returns False.
    ''' </summary>
    Public Function Capture() As Boolean

        Dim mProcess As System.Diagnostics.Process()
        Dim strHtmlEditor As String
        Dim strHtmlEditorParams As String
        Dim strImageEditor As String
        Dim ex As Exception
        Dim iRealResize As Integer
        Dim mblnOK As Boolean = False
        Dim mstrCommand() As String

        ' ErrorOccured lives in a shared global and UserCancel survives between calls, so both are
        ' cleared before each run.
        UserCancel = False
        GlobalVars.ErrorOccured = False

        ' When a file named exception.txt is in the application folder, GenerateException is
        ' called before the capture.
        If File.Exists(Path.Combine(AppSettings.AppPath, "exception.txt")) Then
            GenerateException()
        End If
        ' The image is taken before the outputs are chosen, so it shows the screen as it is at the
        ' moment of the call.
        CaptureImage()

        ' Define image and text to be caputred
        Select Case AppSettings.CaptureAction_Session
            ' Clipboard and capture-image actions need only the image; drag-and-drop and
            ' generate-document need both. A session action not listed here leaves the flags as
            ' they were.
            Case AppSettings.CaptureActionKind.hccakImageToClipboard
                ParentCapture.Image.Capture = True
                ParentCapture.Text.Capture = False
            Case AppSettings.CaptureActionKind.hccakDragDropCapturedItems
                ParentCapture.Image.Capture = True
                ParentCapture.Text.Capture = True
            Case AppSettings.CaptureActionKind.hccakCaptureImage
                ParentCapture.Image.Capture = True
                ParentCapture.Text.Capture = False
            Case AppSettings.CaptureActionKind.hccakGenerateDocument
                ParentCapture.Image.Capture = True
                ParentCapture.Text.Capture = True
        End Select


        If UserCancel Then GoTo fim

        ' Resize of image
        With ParentCapture.Image
            If .Capture Then
                ' Resizing runs if any one of the three settings is nonzero. Otherwise iRealResize
                ' stays 0, and that 0 is written as the Resize attribute of the XML.
                If .Resize <> 0 Or _
                   .MaximumHeight <> 0 Or _
                   .MaximumWidth <> 0 Then
                    iRealResize = ResizeImage()
                End If
            End If
        End With

        ' Text capture
        If ParentCapture.Text.Capture Then
            If Not AppSettings.DebugMode Then
                ' The form is created hidden and placed over the captured rectangle. The walker's
                ' Complete event makes it visible once a level above 0 finishes.
                If IsNothing(mfrmProgress) Then
                    mfrmProgress = New frmProgress
                    With mfrmProgress
                        .Visible = False
                        .SetDesktopBounds(Rectangle.Left, Rectangle.Top, Rectangle.Width, Rectangle.Height)
                    End With
                End If
            End If
            ' CaptureText also fills in the output paths through SetParamsForSaving, so the
            ' SaveImage call below skips choosing names when the image path is already set.
            If Not CaptureText(iRealResize) Then GoTo fim
        End If

        ' CaptureText already checks the license without a message; this second check shows the
        ' message and guards the save.
        If Not CheckLicense(True) Then
            GoTo fim
        End If

        If ParentCapture.Image.Capture Then
            ' The clipboard action writes no file. Every other action saves through SaveImage,
            ' which picks a path first when none is set and returns early if the user cancels.
            If AppSettings.CaptureAction_Session = AppSettings.CaptureActionKind.hccakImageToClipboard Then
                Clipboard.SetImage(image)
            Else
                SaveImage()
            End If
        End If

        ' Messages to user in error case
        If UserCancel Then GoTo fim
        If GlobalVars.ErrorOccured Then
            ShowMessage("Screenshot taken failed!", AppSettings.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End If

        If AppSettings.CaptureAction_Session = AppSettings.CaptureActionKind.hccakGenerateDocument Then
            ' If a process named HelpEditor is running, the document path is sent to it as command
            ' "0" over TCP, but only in stand-alone mode. If none is running, an editor program is
            ' started.
            mProcess = System.Diagnostics.Process.GetProcessesByName("HelpEditor")
            If mProcess.Length > 0 Then
                If AppSettings.StandAloneMode Then
                    ReDim mstrCommand(1)
                    mstrCommand(0) = "0"
                    mstrCommand(1) = mstrTextFullName
                    SendCommand(mstrCommand)
                End If
            Else
                strHtmlEditor = AppSettings.HTMLEditor
                strHtmlEditorParams = ""
                If Not File.Exists(strHtmlEditor) Then
                    strHtmlEditor = GetHtmlEditor()
                    ' The " /file" switch is added only when falling back to the HtmlEditor.exe
                    ' found by GetHtmlEditor, not for a configured editor.
                    If strHtmlEditor.Length > 0 Then strHtmlEditorParams = " /file"
                End If
                If strHtmlEditor.Length = 0 Then
                    ShowMessage("Specify on Options which HTML editor you want to use.", AppSettings.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                Else
                    ' The quoted document path is appended only when that file exists; otherwise
                    ' the editor starts with no file.
                    If File.Exists(mstrTextFullName) Then strHtmlEditor = strHtmlEditor & strHtmlEditorParams & " """ & mstrTextFullName & """"
                    Shell(strHtmlEditor, AppWinStyle.NormalFocus)
                End If
            End If
        ElseIf AppSettings.CaptureAction_Session = AppSettings.CaptureActionKind.hccakCaptureImage Then
            If File.Exists(mstrImageFullName) Then
                strImageEditor = AppSettings.ImageEditor
                ' If no configured image editor exists on disk, a fixed default executable name is
                ' used instead.
                If Not File.Exists(strImageEditor) Then strImageEditor = "mspaint.exe"
                strImageEditor = strImageEditor & " """ & mstrImageFullName & """"
                Shell(strImageEditor, AppWinStyle.NormalFocus)
            End If
        End If
        mblnOK = Not GlobalVars.ErrorOccured

fim:
        ' Every exit path runs through this block. Errors while closing the form are ignored, the
        ' bitmap is disposed, and a collection is forced so large bitmaps are freed at once.
        If Not IsNothing(mfrmProgress) Then
            Try
                mfrmProgress.Close()
                mfrmProgress = Nothing
            Catch ex
            End Try
        End If
        If Not mobjImage Is Nothing Then
            mobjImage.Dispose()
            mobjImage = Nothing
        End If
        GC.Collect()
        Return mblnOK
    End Function

    ''' <summary>
    ''' Joins the arguments with ";" and sends them as UTF-16 bytes over one short TCP connection
    ''' without reading a reply. For example, "0" and "C:\d\a.htm" are sent as "0;C:\d\a.htm". A
    ''' failed connection throws from the TcpClient constructor.
    ''' </summary>
    Private Sub SendCommand(ByVal ParamArray CommandWithArguments() As String)
        Dim EditorClient As New System.Net.Sockets.TcpClient(AppSettings.HelpEditorServerIP, AppSettings.HelpEditorServerPort)
        Dim EditorStream As System.Net.Sockets.NetworkStream = EditorClient.GetStream
        Dim strCommand As String = Join(CommandWithArguments, ";")
        Dim mByte As [Byte]() = System.Text.Encoding.Unicode.GetBytes(strCommand)
        EditorStream.Write(mByte, 0, mByte.Length)
        EditorStream.Flush()
        EditorStream.Close()
        EditorClient.Close()
    End Sub

    Friend Sub CaptureImage()
        ' Each case chooses the source rectangle. Screen uses the primary screen bounds from 0,0;
        ' Rectangle and Accessible use the four coordinate fields; the two window cases use the
        ' whole window rectangle, and the client case uses the client rectangle.
        Select Case CaptureType
            Case hcctCaptureType.hcctCaptureScreen
                ' captura ecran todo (mesmo o que estiver por baixo da barra de tarefas)
                mobjImage = ScreenshotHelper.GetScreenshot(New Rectangle(0, 0, Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height), False)
            Case hcctCaptureType.hcctCaptureRectangle, hcctCaptureType.hcctCaptureAccessible
                mobjImage = ScreenshotHelper.GetScreenshot(New Rectangle(Left, Top, Width, Height), False)
            Case hcctCaptureType.hcctCaptureWindow, hcctCaptureType.hcctCaptureActiveWindow
                mobjImage = ScreenshotHelper.GetScreenshot(User32.GetWindowRectangle(WindowHandle), False)
            Case hcctCaptureType.hcctCaptureActiveWindowClient
                mobjImage = ScreenshotHelper.GetScreenshot(User32.GetClientRectangle(WindowHandle), False)
        End Select

    End Sub

    ''' <summary>
    ''' Returns the resize percentage reported to CaptureText. It returns 0 with no change when
    ''' there is no image or a dimension is 0.
    ''' </summary>
    Private Function ResizeImage() As Integer
        Dim newWidth As Integer
        Dim newHeight As Integer
        Dim PercentResize As Integer
        Dim newImage As Bitmap

        If IsNothing(mobjImage) Then Exit Function
        If mobjImage.Height = 0 Or mobjImage.Width = 0 Then Exit Function

        With ParentCapture.Image
            ' Definir as dimensões
            If .Resize > 0 Then
                ' .Resize / 100 is a floating division, so for example 50 on an 800x600 image
                ' gives 400x300. Values over 100 enlarge the image.
                newHeight = CType(CType(mobjImage.Height, Single) * (.Resize / 100), Integer)
                newWidth = CType(CType(mobjImage.Width, Single) * (.Resize / 100), Integer)
            Else
                ' Resize 0 keeps the full size, to which the caps below still apply.
                newHeight = mobjImage.Height
                newWidth = mobjImage.Width
            End If

            ' Height is capped first and width second, each time scaling the other side to keep
            ' the aspect ratio. Example: 800x600 with MaximumHeight 300 gives width 800*300/600 =
            ' 400; then MaximumWidth 300 gives height 300*300/400 = 225, width 300, and percentage
            ' 225/600*100 rounded to 38.
            If .MaximumHeight > 0 Then
                If newHeight > .MaximumHeight Then
                    newWidth = CType(newWidth * (.MaximumHeight / newHeight), Integer)
                    newHeight = .MaximumHeight
                End If
            End If

            If .MaximumWidth > 0 Then
                If newWidth > .MaximumWidth Then
                    newHeight = CType(newHeight * (.MaximumWidth / newWidth), Integer)
                    newWidth = .MaximumWidth
                End If
            End If

            ' The reported percentage comes from heights only and is rounded to the nearest
            ' integer.
            If newHeight > 0 Then PercentResize = CType(newHeight / mobjImage.Height * 100, Integer)
        End With

        ' Resize
        If ((newHeight > 0) And (newWidth > 0)) Then
            ' The high-quality path draws into a new 24-bit RGB bitmap, so any transparency is
            ' lost. The other path lets the Bitmap constructor do the scaling.
            If UseHighQualityOnResize Then
                newImage = New Bitmap(newWidth, newHeight, PixelFormat.Format24bppRgb)
                Dim canvas As Graphics = Graphics.FromImage(newImage)
                canvas.InterpolationMode = InterpolationMode.HighQualityBilinear
                canvas.SmoothingMode = SmoothingMode.HighQuality
                canvas.PixelOffsetMode = PixelOffsetMode.HighQuality
                canvas.DrawImage(mobjImage, _
                                 New Rectangle(0, 0, newWidth, newHeight), _
                                 0, _
                                 0, _
                                 mobjImage.Width, _
                                 mobjImage.Height, _
                                 GraphicsUnit.Pixel)
                canvas.Dispose()
            Else
                newImage = New Bitmap(mobjImage, newWidth, newHeight)
            End If
            ' The old bitmap is disposed only after the new one exists, so the field never points
            ' to a disposed image.
            mobjImage.Dispose()
            mobjImage = newImage
            newImage = Nothing
        End If
        Return PercentResize
    End Function

    ''' <summary>
    ''' An explicit imgFormat overrides mImageType, but the file name and its extension are not
    ''' changed to match it. Any type not listed falls back to PNG.
    ''' </summary>
    Friend Function SaveImage(Optional ByVal imgFormat As ImageFormat = Nothing) As Boolean
        If mstrImageFullName.Length = 0 Then SetParamsForSaving(AppSettings.CaptureAction_Session)
        If UserCancel Then Return False

        If imgFormat Is Nothing Then
            Select Case mImageType
                Case stcsiSaveImageFormat.stcsiBitmap
                    imgFormat = ImageFormat.Bmp
                Case stcsiSaveImageFormat.stcsiGif
                    imgFormat = ImageFormat.Gif
                Case stcsiSaveImageFormat.stcsiJpeg
                    imgFormat = ImageFormat.Jpeg
                Case stcsiSaveImageFormat.stcsiPng
                    imgFormat = ImageFormat.Png
                Case stcsiSaveImageFormat.stcsiTiff
                    imgFormat = ImageFormat.Tiff
                Case Else
                    imgFormat = ImageFormat.Png
            End Select
        End If

        ' An existing file at the target path is deleted, so the save overwrites it.
        If File.Exists(mstrImageFullName) Then File.Delete(mstrImageFullName)
        If File.Exists(mstrImageFullName) Then
            AddIndex(mstrImageFullName)
        End If
        image.Save(mstrImageFullName, imgFormat)
        Return True
    End Function


    ''' <summary>
    ''' Returns the guessed window class of the captured window, or "Unknown" when the guess is
    ''' empty.
    ''' </summary>
    Private Function Platform() As String

        Dim strClassGuesser As String

        strClassGuesser = WindowClassGuesser.guess(WindowHandle, True)
        If Len(strClassGuesser) = 0 Then strClassGuesser = "Unknown"
        Platform = strClassGuesser

    End Function

    ''' <summary>
    ''' Builds the capture XML in memory, then resolves the output paths, puts the image path in,
    ''' strips control-character references and runs the stylesheet chain to write the document. It
    ''' returns False for Java targets, a failed license check or a cancel, and True in every other
    ''' case.
    ''' </summary>
    Private Function CaptureText(ByVal iRealResize As Integer) As Boolean
        Dim streamOutput As New System.IO.MemoryStream()
        Dim outputStream As New System.IO.MemoryStream()
        Dim strFileExtension As String
        Dim strFileNameWithoutExtension As String
        Dim strText As String
        Dim strFileContent As String
        Dim strCleanCaptureXsl As String
        Dim strCapture2TreeXsl As String
        Dim strPath As String
        Dim strcaptureviewerfile As String
        Dim strcaptureviewerStart As String

        CaptureText = True

        ' Test platform
        ' se for bloqueada emite mensagem definindo vars
        ' e passando para a versão webbrowser (ver procedimento Command5_Click no módulo frmbrowse.vb

        Dim strPlatform As String = Platform()
        ' CompareMethod.Text makes the test case-insensitive, so any platform string containing
        ' "java" stops the text capture.
        If InStr(strPlatform, "Java", CompareMethod.Text) > 0 Then
            ShowMessage("Java applications not supported", AppSettings.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Return False
        End If

        Dim writer As XmlTextWriter = New XmlTextWriter(streamOutput, System.Text.Encoding.UTF8)
        With writer
            .Formatting = Formatting.Indented
            .Indentation = 2

            .WriteStartDocument()
            .WriteStartElement("Capture")
            .WriteAttributeString("Platform", Platform())
            .WriteAttributeString("CaptureType", ScreenshotType())
            ' Reading Rectangle here may trigger its lazy window lookup, so these attributes can
            ' come from the window even when no rectangle was set.
            .WriteAttributeString("Left", Rectangle.Left.ToString)
            .WriteAttributeString("Top", Rectangle.Top.ToString)
            .WriteAttributeString("Width", Rectangle.Width.ToString)
            .WriteAttributeString("Height", Rectangle.Height.ToString)
            .WriteAttributeString("Resize", CStr(iRealResize))
            .WriteAttributeString("ProgramVersion", AppSettings.AppVersion)

            ' Image
            If ParentCapture.Image.Capture Then
                .WriteStartElement("IMG")
                ' A fixed placeholder, always non-empty, replaced below once the image path is
                ' known.
                strText = "%ImageFullName%"
                If Len(strText) > 0 Then
                    .WriteAttributeString("src", strText)
                    strText = vbNullString
                End If
                ' The id, alt and longdesc attributes are written only when their text is
                ' non-empty, so empty values leave no empty attributes.
                strText = ParentCapture.Image.ImageName
                If Len(strText) > 0 Then
                    .WriteAttributeString("id", strText)
                    strText = vbNullString
                End If
                strText = ParentCapture.Image.ShortDescription
                If Len(strText) > 0 Then
                    .WriteAttributeString("alt", strText)
                    strText = vbNullString
                End If
                strText = ParentCapture.Image.LongDescription
                If Len(strText) > 0 Then
                    .WriteAttributeString("longdesc", strText)
                    strText = vbNullString
                End If
                .WriteEndElement()
            End If

        End With

        ' Configured like the walk in GetTopObjectName, but here the writer is passed in so the
        ' walk writes elements, and a rectangle capture also sets CaptureRectangle.
        AccObject = New AccessibleObject
        With AccObject
            .AccessibleObjectId = AccessibleObjectId
            If Not Me.AccessibleObject Is Nothing Then
                .IAccessibleObject = Me.AccessibleObject
            End If
            .WindowHandle = WindowHandle
            .SourceRectangle = Rectangle
            If CaptureType = hcctCaptureType.hcctCaptureActiveWindowClient Then
                .CaptureClient = True
            ElseIf CaptureType = hcctCaptureType.hcctCaptureRectangle Then
                .CaptureRectangle = True
            End If
            ' Writes the element tree inside the open Capture element, so it must run before
            ' WriteEndElement below closes it.
            .Initialize(writer, 0, CursorPosX, CursorPosY, False, True)
            ' Disposed as soon as it has written. The ChildDetected and Complete events it raises
            ' during Initialize have already updated the progress form.
            .Dispose()
        End With
        writer.WriteEndElement()
        writer.WriteEndDocument()
        writer.Flush()

        ' A silent check; Capture repeats it with a message.
        If Not CheckLicense() Then
            Return False
        End If

        ' Names are resolved only after the XML exists, which is why the IMG src holds a
        ' placeholder. This call may open dialogs and set UserCancel.
        SetParamsForSaving(AppSettings.CaptureAction_Session)
        If UserCancel Then
            Return False
        End If

        ' In the replacement, "$" is doubled because Regex.Replace reads "$" as a group reference,
        ' and the path is HTML-encoded for the attribute. The cleanup pattern is case-sensitive
        ' uppercase hex; it removes references to 0-8, B-F, 10-1F and 7F, and keeps tab (9) and
        ' line feed (A).
        strFileContent = ConvertMemoryStreamToString(streamOutput)
        ' a replace by href must be done faster 5 to 8 times in a 200 Kbytes file
        strFileContent = Regex.Replace(strFileContent, "%ImageFullName%", HttpUtility.HtmlEncode(mstrImageFullName).Replace("$", "$$"), RegexOptions.Singleline)
        ' cleanup invalid chars &#x0a; &#x84;
        strFileContent = Regex.Replace(strFileContent, "&#x(0?[0-8B-F]|1[0-9A-F]|7F);", "")

        ' The cleaned text is encoded back to a fresh UTF-8 stream, which becomes the input of the
        ' stylesheet chain.
        streamOutput = ConvertStringToMemoryStream(strFileContent)

        ' Only the folder and base name of the chosen text file are used; the written file gets
        ' .htm or .xml below. For example, "C:\Docs\page.txt" may be written as
        ' "C:\Docs\page.htm".
        strFileExtension = System.IO.Path.GetExtension(mstrTextFullName)
        strFileNameWithoutExtension = System.IO.Path.GetFileNameWithoutExtension(mstrTextFullName)
        strPath = System.IO.Path.GetDirectoryName(mstrTextFullName)

        ' The first and third stylesheets come from the application folder and the second from the
        ' application data folder; each stage runs only if its file exists.
        strCleanCaptureXsl = System.IO.Path.Combine(AppSettings.AppPath, "cleancapture.xsl")
        strCapture2TreeXsl = System.IO.Path.Combine(AppSettings.AppDataFolder, "capture2tree.xsl")
        strcaptureviewerfile = System.IO.Path.Combine(AppSettings.AppPath, "tree2html.xsl")

        ' Without the first stylesheet, the raw capture XML is written under the exact chosen name.
        If Not File.Exists(strCleanCaptureXsl) Then
            ' only for tests
            File.WriteAllBytes(mstrTextFullName, streamOutput.ToArray)
        Else
            ' With tracing on, each stage is also written next to the target with the suffix _in,
            ' _cc or _c2t.
            If GlobalVars.TraceOn Then File.WriteAllBytes(Path.Combine(strPath, strFileNameWithoutExtension & "_in.xml"), streamOutput.ToArray)

            ' first Transformation (removes extra tags)
            If File.Exists(strCleanCaptureXsl) Then
                ' If the clean-up stylesheet exists but the tree stylesheet does not, the cleaned
                ' XML is written with a .xml extension.
                outputStream = XmlTransform(streamOutput, strCleanCaptureXsl)
                If GlobalVars.TraceOn Then File.WriteAllBytes(Path.Combine(strPath, strFileNameWithoutExtension & "_cc.xml"), outputStream.ToArray)
                ' second Transformation to see the adicional files
                If File.Exists(strCapture2TreeXsl) Then

                    ' The output is copied into a new input stream because XmlTransform reads from
                    ' the start of its input and returns a new stream.
                    streamOutput = New System.IO.MemoryStream(outputStream.ToArray)
                    outputStream = XmlTransform(streamOutput, strCapture2TreeXsl)

                    If GlobalVars.TraceOn Then File.WriteAllBytes(Path.Combine(strPath, strFileNameWithoutExtension & "_c2t.xml"), outputStream.ToArray)

                    If AppSettings.CaptureAction_Session = AppSettings.CaptureActionKind.hccakDragDropCapturedItems Then
                        ' Drag-and-drop skips the HTML step and writes the tree XML to the temp
                        ' folder. From here on this variable holds a full path, not a base name.
                        strFileNameWithoutExtension = Path.Combine(Path.GetTempPath, strFileNameWithoutExtension & ".xml")
                    Else
                        streamOutput = New System.IO.MemoryStream(outputStream.ToArray)

                        ' Lazily matches everything after src=" or src=' up to the first
                        ' occurrence of the ImageFolder text, so the Regex.Replace below turns
                        ' absolute paths into relative ones. For example, src="C:\Docs\Images\a.png" with
                        ' ImageFolder "Images" becomes src="Images\a.png". Only backslashes are
                        ' escaped, so ImageFolder must hold no other regex metacharacters.
                        Dim Pattern As String = "(?<=src=([""\'])).*?(?=" & AppSettings.ImageFolder.Replace("\", "\\") & ")"
                        Dim strInput As String = String.Empty
                        Dim blnOK As Boolean = True

                        ' TEMPLATE
                        '<html xsl:version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform">
                        '<head>
                        '<title>Help Editor - Full page</title>
                        '</head>
                        'Home
                        '<body>[tree]</body>
                        '</html>

                        Dim strHtmlTemplate As String = AppSettings.HtmlTemplate
                        ' With a template file, each bracketed bookmark is replaced by the output
                        ' of its own stylesheet, or by nothing when that stylesheet is missing.
                        ' Without a template, tree2html.xsl renders the whole page. With neither,
                        ' the tree XML is kept and saved as .xml.
                        If File.Exists(AppSettings.HtmlTemplate) Then
                            Const cstrModelo As String = "tree2html%1.xsl"
                            strInput = GetFileContents(AppSettings.HtmlTemplate, "")
                            Dim bookmarks = GetBookmarks(strInput)

                            Dim bookmark As String
                            For Each bookmark In bookmarks
                                ' inserts the values from each bookmark in the new html template file
                                Dim strOutput As String = String.Empty
                                ' The brackets are trimmed from the bookmark to build the
                                ' stylesheet name; for example "[tree]" maps to tree2htmltree.xsl
                                ' in the application folder.
                                Dim strXslFile As String = Path.Combine(AppSettings.AppPath, cstrModelo.Replace("%1", bookmark.TrimStart("[").TrimEnd("]")))
                                If File.Exists(strXslFile) Then
                                    strOutput = XmlTransform2(streamOutput, strXslFile, New XsltArgumentList)
                                End If
                                ' Replaces every occurrence of the bookmark text in the page built
                                ' so far.
                                strInput = strInput.Replace(bookmark, strOutput)
                            Next
                        ElseIf File.Exists(strcaptureviewerfile) Then
                            strInput = XmlTransform2(streamOutput, strcaptureviewerfile, New XsltArgumentList)
                        Else
                            blnOK = False
                        End If
                        If blnOK Then
                            ' Image paths are made relative only in HTML output. Tree XML saved
                            ' with .xml keeps absolute src values.
                            strInput = Regex.Replace(strInput, Pattern, "", RegexOptions.Singleline)
                            outputStream = ConvertStringToMemoryStream(strInput)
                            strFileNameWithoutExtension = Path.Combine(strPath, strFileNameWithoutExtension & ".htm")
                        Else
                            strFileNameWithoutExtension = Path.Combine(strPath, strFileNameWithoutExtension & ".xml")
                        End If
                    End If

                Else
                    strFileNameWithoutExtension = Path.Combine(strPath, strFileNameWithoutExtension & ".xml")
                End If
            End If

            ' The file actually written, with .htm or .xml; the editor is given this name.
            File.WriteAllBytes(strFileNameWithoutExtension, outputStream.ToArray)
            ' The field now holds the real file, so the editor launched by Capture opens what was
            ' written.
            mstrTextFullName = strFileNameWithoutExtension
            If AppSettings.CaptureAction_Session = AppSettings.CaptureActionKind.hccakDragDropCapturedItems Then
                strcaptureviewerStart = Path.Combine(AppSettings.AppPath, "captureviewer.exe")
                If File.Exists(strcaptureviewerStart) Then
                    ' The viewer gets the quoted document path, and also the project options file
                    ' when it differs from the global options file.
                    strcaptureviewerfile = """" & strcaptureviewerStart & """ """ & strFileNameWithoutExtension & """"
                    If AppSettings.ProjectOptionsFile <> AppSettings.OptionsFile Then
                        strcaptureviewerfile = strcaptureviewerfile & " """ & AppSettings.ProjectOptionsFile & """"
                    End If
                    Shell(strcaptureviewerfile, AppWinStyle.NormalFocus)
                Else
                    MessageBox.Show("File " & strcaptureviewerStart & " does not exist", AppSettings.AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxOptions.ServiceNotification)
                End If
            End If

        End If

        writer.Close()
        streamOutput.Close()
        outputStream.Close()

    End Function

    ''' <summary>
    ''' Rewinds the input, forbids DTDs unless EnableDtd is set, and turns on script and document()
    ''' in the stylesheet. The returned stream is left at its end; callers use ToArray, which
    ''' ignores the position.
    ''' </summary>
    Private Function XmlTransform(ByRef StreamInput As MemoryStream, ByVal XslFile As String, Optional ByVal EnableDtd As Boolean = False, Optional ByVal arguments As XsltArgumentList = Nothing) As MemoryStream
        StreamInput.Position = 0

        Dim reader As XmlReader
        Dim readerSettings = New XmlReaderSettings()
        If EnableDtd Then
            readerSettings.DtdProcessing = DtdProcessing.Parse
        Else
            readerSettings.DtdProcessing = DtdProcessing.Prohibit
        End If
        reader = XmlReader.Create(StreamInput, readerSettings)
        Dim Transform As New XslCompiledTransform
        Dim xs As New XsltSettings
        Dim outputStream As New MemoryStream

        If arguments Is Nothing Then arguments = New XsltArgumentList

        xs.EnableScript = True
        xs.EnableDocumentFunction = True

        ' aponta para o primeiro elemento
        reader.Read()

        Transform.Load(XslFile, xs, Nothing)
        Transform.Transform(reader, arguments, outputStream)

        Return outputStream

    End Function


    ''' <summary>
    ''' Same stylesheet settings as XmlTransform, but the input is read as one string through
    ''' ReadAll and the result is gathered in a StringBuilder and returned as text for the template
    ''' splice.
    ''' </summary>
    Private Function XmlTransform2(ByRef StreamInput As MemoryStream, ByVal XslFile As String, Optional ByVal arguments As XsltArgumentList = Nothing) As String
        StreamInput.Position = 0
        Dim XmlContent As String = ReadAll(StreamInput)
        Dim reader As XmlReader
        Dim Transform As New XslCompiledTransform
        Dim xs As New XsltSettings
        Dim TextReader = New StringReader(XmlContent)
        reader = New XmlTextReader(TextReader)

        Dim output As New StringBuilder()
        Dim writer As TextWriter = New StringWriter(output)
        Dim xw As XmlTextWriter = New XmlTextWriter(writer)

        If arguments Is Nothing Then arguments = New XsltArgumentList

        xs.EnableScript = True
        xs.EnableDocumentFunction = True

        Transform.Load(XslFile, xs, Nothing)
        Transform.Transform(reader, arguments, xw)

        ' The stylesheet's elements are already markup; captured text stays escaped.
        Return output.ToString

    End Function

    ''' <summary>
    ''' The label written as the CaptureType attribute. Accessible captures share the "Capture
    ''' Window" label, and any other type gives an empty string.
    ''' </summary>
    Private Function ScreenshotType() As String

        ScreenshotType = vbNullString

        Select Case CaptureType
            Case hcctCaptureType.hcctCaptureScreen
                ScreenshotType = "Capture Screen"
            Case hcctCaptureType.hcctCaptureWindow, hcctCaptureType.hcctCaptureAccessible
                ScreenshotType = "Capture Window"
            Case hcctCaptureType.hcctCaptureActiveWindow
                ScreenshotType = "Capture Active Window"
            Case hcctCaptureType.hcctCaptureActiveWindowClient
                ScreenshotType = "Capture Active Window Client"
            Case hcctCaptureType.hcctCaptureRectangle
                ScreenshotType = "Capture Rectangle"
        End Select

    End Function

    ''' <summary>
    ''' Runs a walk with no writer while a shared global flag tells it to stop after the first name.
    ''' The flags are reset after the walk even if it throws, in which case the result stays
    ''' "Nameless".
    ''' </summary>
    Private Function GetTopObjectName() As String

        With New AccessibleObject
            GetTopObjectName = "Nameless"
            GlobalVars.GetOnlyNameOfFirstAccessibleObject = True
            Try
                .AccessibleObjectId = AccessibleObjectId
                If Not Me.AccessibleObject Is Nothing Then
                    .IAccessibleObject = Me.AccessibleObject
                End If
                .WindowHandle = WindowHandle
                .SourceRectangle = Rectangle
                If CaptureType = hcctCaptureType.hcctCaptureActiveWindowClient Then .CaptureClient = True
                .Initialize(Nothing, 0, CursorPosX, CursorPosY, True, False)
                .Dispose()
                GetTopObjectName = GlobalVars.NameOfFirstAccessibleObject
            Catch
            End Try
        End With
        GlobalVars.NameOfFirstAccessibleObject = Nothing
        GlobalVars.GetOnlyNameOfFirstAccessibleObject = False
    End Function

    ''' <summary>
    ''' Gives the next free numbered name when automatic naming is on. Every file starting with the
    ''' path minus its extension is scanned, and Val reads the number after the base name. For
    ''' example, with shot.png, shot3.png and shot7.jpg, "shot.png" becomes "shot8.png". With no
    ''' numbered match the name is returned unchanged.
    ''' </summary>
    Private Function AddIndex(ByVal strFullName As String) As String
        Dim iCount As Integer
        Dim iAutomaticIndex As Integer = 0
        Dim iArrFoundIndexes(0) As Integer
        Dim strFoundFile As String
        Dim iImageIndexTmp As Integer

        If Not AppSettings.AutomaticNameEnabled Then Return strFullName

        Dim strExtension As String = Path.GetExtension(strFullName)
        Dim strfilenameWithoutExt As String = Path.GetFileNameWithoutExtension(strFullName)
        Dim strFilePathWithSufix As String = Mid(strFullName, 1, Len(strFullName) - Len(strExtension))

        If iAutomaticIndex = 0 Then
            strFoundFile = Dir$(strFilePathWithSufix & "*.*")
            Do While Not strFoundFile = ""
                ' Slot 0 of the array is never filled; found indexes start at 1, which is why the
                ' loop below starts there.
                ReDim Preserve iArrFoundIndexes(UBound(iArrFoundIndexes) + 1)
                iImageIndexTmp = Val(Mid(strFoundFile, Len(strfilenameWithoutExt) + 1))
                If iImageIndexTmp > 0 Then iArrFoundIndexes(UBound(iArrFoundIndexes)) = iImageIndexTmp
                strFoundFile = Dir$()
            Loop

            For iCount = 1 To UBound(iArrFoundIndexes)
                If iArrFoundIndexes(iCount) >= iAutomaticIndex Then iAutomaticIndex = iArrFoundIndexes(iCount) + 1
            Next iCount

        End If

        If iAutomaticIndex = 0 Then
            strFilePathWithSufix = strFilePathWithSufix & strExtension
        Else
            strFilePathWithSufix = strFilePathWithSufix & iAutomaticIndex.ToString & strExtension
        End If

        Return strFilePathWithSufix

    End Function

    ''' <summary>
    ''' Clears the shared walk flags so that a walk started by another instance cannot change this
    ''' one's results.
    ''' </summary>
    Public Sub New()
        GlobalVars.GetOnlyNameOfFirstAccessibleObject = False
        GlobalVars.NameOfFirstAccessibleObject = Nothing
    End Sub

    ''' <summary>
    ''' Clipboard and drag-and-drop put the image in an ImageFolder subfolder of the temp path, and
    ''' drag-and-drop puts the text in the temp root. Other actions use the configured names, then
    ''' dialogs. Automatic numbering is applied last to both paths.
    ''' </summary>
    Private Sub SetParamsForSaving(ByVal CaptureAction As AppSettings.CaptureActionKind)
        'hccakCaptureImage
        'hccakDragDropCapturedItems
        'hccakGenerateDocument
        'hccakImageToClipboard

        Dim strBasePathFolder As String

        Dim strPathFileName As String

        Dim strTmpImageFolder As String
        Dim e As Exception

        ' The default name is expanded once here. If it holds the [Top Object Name] token, this
        ' triggers the accessibility walk.
        strPathFileName = ReplaceSubst(AppSettings.DefaultFileName)
        strBasePathFolder = ""
        strTmpImageFolder = ""

        mImageType = GetImageType()

        If CaptureAction = AppSettings.CaptureActionKind.hccakGenerateDocument Or _
           CaptureAction = AppSettings.CaptureActionKind.hccakDragDropCapturedItems Then
            mTextType = GetTextType()
        End If


        ' In these two cases, the user can cancel and nothing is saved
        If CaptureAction = AppSettings.CaptureActionKind.hccakImageToClipboard Or _
           CaptureAction = AppSettings.CaptureActionKind.hccakDragDropCapturedItems Then

            ' Errors while creating the temp image folder are ignored, so the later save is the
            ' first place a missing folder shows up.
            strBasePathFolder = System.IO.Path.GetTempPath()
            strTmpImageFolder = Path.Combine(strBasePathFolder, AppSettings.ImageFolder)
            If Not Directory.Exists(strTmpImageFolder) Then
                Try
                    Directory.CreateDirectory(strTmpImageFolder)
                Catch e
                End Try
            End If


            mstrImageFullName = Path.Combine(strTmpImageFolder, strPathFileName & GetImageExtension(mImageType, True))
            If CaptureAction = AppSettings.CaptureActionKind.hccakGenerateDocument Or _
               CaptureAction = AppSettings.CaptureActionKind.hccakDragDropCapturedItems Then
                mstrTextFullName = Path.Combine(strBasePathFolder, strPathFileName & GetTextExtension(mTextType, True))
            End If
        Else


            strBasePathFolder = AppSettings.RootFolder
            strTmpImageFolder = Path.Combine(strBasePathFolder, AppSettings.ImageFolder)

            If ParentCapture.Text.Capture Then
                mstrTextFullName = ReplaceSubst(ParentCapture.Text.FullName)
            End If
            If ParentCapture.Image.Capture Then
                mstrImageFullName = ReplaceSubst(ParentCapture.Image.FullName)
            End If

            ' A configured path whose folder does not exist is cleared, so the dialog fallbacks
            ' below ask for a new one.
            If Len(mstrImageFullName) > 0 Then
                ' Verify if folder exists
                If Not Directory.Exists(Path.GetDirectoryName(mstrImageFullName)) Then mstrImageFullName = ""
            End If

            If Len(mstrTextFullName) > 0 Then
                ' Verify if folder exists
                If Not Directory.Exists(Path.GetDirectoryName(mstrTextFullName)) Then mstrTextFullName = ""
            End If

            ' Saving image format
            If CaptureAction = AppSettings.CaptureActionKind.hccakCaptureImage Then
                ' Verify if user defined a image file
                If Len(mstrImageFullName) = 0 Then
                    ' For the capture-image action, a dialog opens only when no usable image path
                    ' is left.
                    mstrImageFullName = GetImageFile()
                    If UserCancel Then Exit Sub
                End If
            ElseIf CaptureAction = AppSettings.CaptureActionKind.hccakGenerateDocument Then
                ' Verify if user defined a document file
                If Len(mstrTextFullName) = 0 Then
                    mstrTextFullName = GetTextFile()
                    If UserCancel Then Exit Sub
                    ' When the document path comes from the dialog, the image goes in ImageFolder
                    ' beside it, with the document's base name and the image extension.
                    strTmpImageFolder = Path.Combine(Path.GetDirectoryName(mstrTextFullName), AppSettings.ImageFolder)
                    If Not Directory.Exists(strTmpImageFolder) Then
                        Try
                            Directory.CreateDirectory(strTmpImageFolder)
                        Catch e
                        End Try
                    End If
                    mstrImageFullName = Path.Combine(strTmpImageFolder, Path.GetFileNameWithoutExtension(mstrTextFullName) & GetImageExtension(mImageType, True))
                End If
            Else
                ' Other actions fill any missing path by dialog, but a cancel here does not stop
                ' the method before automatic numbering.
                If ParentCapture.Text.Capture Then
                    If Len(mstrTextFullName) = 0 Then
                        mstrTextFullName = GetTextFile()
                    End If
                End If
                If ParentCapture.Image.Capture Then
                    If Len(mstrImageFullName) = 0 Then
                        mstrImageFullName = GetImageFile()
                    End If
                End If
            End If
        End If


        ' Both paths go through AddIndex, even one that this action left empty or unchanged.
        If AppSettings.AutomaticNameEnabled Then
            mstrImageFullName = AddIndex(mstrImageFullName)
            mstrTextFullName = AddIndex(mstrTextFullName)
        End If

    End Sub

    ''' <summary>
    ''' The dialog starts in the configured image folder, or in RootFolder plus ImageFolder. The
    ''' filter index is mImageType plus one because dialog filters count from 1. A cancel or empty
    ''' name returns "" and sets UserCancel.
    ''' </summary>
    Private Function GetImageFile() As String
        Dim strPath As String
        Dim strFilename As String
        Dim mRC As DialogResult
        Dim mstrFullName As String

        strPath = ""
        strFilename = ""

        If Directory.Exists(ParentCapture.Image.Path) Then
            strPath = ParentCapture.Image.Path
        Else
            strPath = Path.Combine(AppSettings.RootFolder, AppSettings.ImageFolder)
        End If
        If Len(ParentCapture.Image.FileName) > 0 Then
            strFilename = ParentCapture.Image.FileName
        Else
            strFilename = ReplaceSubst(AppSettings.DefaultFileName)
        End If

        mstrFullName = ""

        mRC = SaveDialog(mstrFullName, "Bitmap file (*.bmp)|*.bmp|JPEG file (*.jpg)|*.jpg|GIF file (*.gif)|*.gif|PNG file (*.png)|*.png|TIFF file (*.tif)|*.tif", 1 + mImageType, "Save As", strPath, strFilename)
        If mRC <> DialogResult.OK Or Len(mstrFullName) = 0 Then
            mstrFullName = ""
            UserCancel = True
        End If

        GetImageFile = mstrFullName

    End Function

    ''' <summary>
    ''' The same dialog flow for the document, starting in the configured text folder or RootFolder.
    ''' </summary>
    Private Function GetTextFile() As String
        Dim strPath As String
        Dim strFilename As String
        Dim mRC As DialogResult
        Dim mstrFullName As String

        strPath = ""
        strFilename = ""

        If Directory.Exists(ParentCapture.Text.Path) Then
            strPath = ParentCapture.Text.Path
        Else
            strPath = AppSettings.RootFolder
        End If
        If Len(ParentCapture.Text.FileName) > 0 Then
            strFilename = ParentCapture.Text.FileName
        Else
            strFilename = ReplaceSubst(AppSettings.DefaultFileName)
        End If

        mstrFullName = ""

        mRC = SaveDialog(mstrFullName, "XML file (*.xml)|*.xml|HTML file (*.htm)|*.htm|Text file (*.txt)|*.txt", 1 + mTextType, "Save As", strPath, strFilename)
        If mRC <> DialogResult.OK Or Len(mstrFullName) = 0 Then
            mstrFullName = ""
            UserCancel = True
        End If

        GetTextFile = mstrFullName

    End Function

    ''' <summary>
    ''' FullName is given the dialog's file name whatever the result, so callers must check the
    ''' returned DialogResult. An initial folder that does not exist is ignored.
    ''' </summary>
    Private Function SaveDialog(ByRef FullName As String, ByVal Filter As String, Optional ByVal FilterIndex As Integer = 1, Optional ByVal Title As String = "Save As", Optional ByVal InitialDirectory As String = Nothing, Optional ByVal FileName As String = Nothing) As DialogResult

        Dim objDialog As SaveFileDialog = New SaveFileDialog()

        With objDialog
            .Title = Title
            .Filter = Filter
            .FilterIndex = FilterIndex
            If Directory.Exists(InitialDirectory) Then
                .InitialDirectory = InitialDirectory
            End If
            If Len(FileName) > 0 Then
                .FileName = FileName
            End If
            SaveDialog = .ShowDialog

            FullName = .FileName
        End With

    End Function

    ''' <summary>
    ''' Tokens are matched case-insensitively. The InStr test means the accessibility walk runs only
    ''' when the top-object token is present. For example, "Shot [Top Object Name]" with the name
    ''' "File: Open" becomes "Shot File_Open". "hh" is the 12-hour format, so 1 AM and 1 PM give the
    ''' same hour.
    ''' </summary>
    Private Function ReplaceSubst(ByVal filename As String) As String
        ' [Top Object Name]
        If InStr(filename, "[Top Object Name]", CompareMethod.Text) > 0 Then
            filename = Replace(filename, "[Top Object Name]", RemoveInvalidCharsFromFilename(TopObjectName, True), , , CompareMethod.Text)
        End If
        If InStr(filename, "[YYYYMMDD]", CompareMethod.Text) > 0 Then
            filename = Replace(filename, "[YYYYMMDD]", Format(Now, "yyyyMMdd"), , , CompareMethod.Text)
        End If
        If InStr(filename, "[hhmmss]", CompareMethod.Text) > 0 Then
            filename = Replace(filename, "[hhmmss]", Format(Now, "hhmmss"), , , CompareMethod.Text)
        End If

        ReplaceSubst = filename
    End Function


    ''' <summary>
    ''' Nothing or empty gives "unnamed". Truncating to 40 characters happens before stripping, so
    ''' the result can be shorter, and a name made only of invalid characters comes back as an empty
    ''' string.
    ''' </summary>
    Private Function RemoveInvalidCharsFromFilename(ByVal vstrFilename As String, Optional ByVal ReplaceSpaceByUnderscore As Boolean = False) As String
        Dim Car As Char

        If vstrFilename Is Nothing Then Return "unnamed"
        If vstrFilename.Length = 0 Then Return "unnamed"

        If vstrFilename.Length > 40 Then vstrFilename = vstrFilename.Substring(0, 40)

        ' First remove invalid char
        For Each Car In Path.GetInvalidFileNameChars()
            vstrFilename = vstrFilename.Replace(Car, "")
        Next

        ' now remove additional char that not remove before
        vstrFilename = vstrFilename.Replace(Path.DirectorySeparatorChar, "")
        vstrFilename = vstrFilename.Replace(Path.AltDirectorySeparatorChar, "")
        vstrFilename = vstrFilename.Replace(Path.VolumeSeparatorChar, "")
        vstrFilename = vstrFilename.Replace("*", "")
        vstrFilename = vstrFilename.Replace("?", "")

        If ReplaceSpaceByUnderscore Then vstrFilename = vstrFilename.Replace(" ", "_")


        RemoveInvalidCharsFromFilename = vstrFilename

    End Function

    ''' <summary>
    ''' A count of zero closes the progress form for the rest of the capture; any other count
    ''' becomes the number of steps.
    ''' </summary>
    Private Sub AccObject_ChildDetected(ByRef ChildCount As Integer, ByRef Level As Integer) Handles AccObject.ChildDetected
        If Not IsNothing(mfrmProgress) Then
            If ChildCount = 0 Then
                mfrmProgress.Close()
                mfrmProgress = Nothing
            Else
                mfrmProgress.Steps = ChildCount
            End If
        End If
    End Sub

    ''' <summary>
    ''' Finishing a level above 0 shows the form if needed and advances one step; level 0 hides it
    ''' again.
    ''' </summary>
    Private Sub AccObject_Complete(ByVal Level As Integer) Handles AccObject.Complete
        If Not IsNothing(mfrmProgress) Then
            If Level > 0 Then
                If Not mfrmProgress.Visible Then
                    mfrmProgress.Visible = True
                    mfrmProgress.Refresh()
                End If
                mfrmProgress.AddStep()
            Else
                mfrmProgress.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the whole stream as text from the start, then restores the caller's position.
    ''' StreamReader detects a byte-order mark and otherwise decodes as UTF-8.
    ''' </summary>
    Public Function ReadAll(ByVal memStream As MemoryStream) As String

        Dim reader As StreamReader
        Dim result As String
        Dim Position As Long

        'Buscar a posição atual
        Position = memStream.Position

        'Reposicionar para inicio
        memStream.Position = 0

        reader = New StreamReader(memStream)
        result = reader.ReadToEnd()

        'recolocar na posição previamente gravada
        memStream.Position = Position

        Return result

    End Function

    ''' <summary>
    ''' Returns the bundled HtmlEditor.exe in the application folder if it exists, or an empty
    ''' string, which Capture treats as no editor.
    ''' </summary>
    Private Function GetHtmlEditor() As String

        Dim strHtmlEditor As String

        strHtmlEditor = Path.Combine(AppSettings.AppPath, "HtmlEditor.exe")
        If File.Exists(strHtmlEditor) Then Return strHtmlEditor
        Return ""

    End Function

    ''' <summary>
    ''' A new license object is built on each call; the message appears only when ShowMsg is True.
    ''' </summary>
    Private Function CheckLicense(Optional ByVal ShowMsg As Boolean = False) As Boolean
        Dim ObjLicense As hgLicense.License = New hgLicense.License()

        With ObjLicense
            .LicenseFile = AppSettings.LicenseFile
            .Program = AppSettings.AppProduct

            If Not ObjLicense.IsLicensed Then
                If ShowMsg Then MessageBox.Show("You don’t have a valid license - " & .ErrorString, AppSettings.AppProduct, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        End With
        Return True

    End Function

    ''' <summary>
    ''' Decodes all bytes from the start as UTF-8. An empty stream gives a zero-length array and an
    ''' empty string, and a leading byte-order mark stays in the string as a character.
    ''' </summary>
    Private Function ConvertMemoryStreamToString(ByVal ms As System.IO.MemoryStream) As String
        ms.Seek(0, SeekOrigin.Begin)

        Dim bytes(CInt(ms.Length - 1)) As Byte
        ms.Read(bytes, 0, CInt(ms.Length))
        Return System.Text.Encoding.UTF8.GetString(bytes)
    End Function

    ''' <summary>
    ''' The returned stream is left at its end. XmlTransform rewinds it, and ToArray ignores the
    ''' position.
    ''' </summary>
    Private Function ConvertStringToMemoryStream(ByVal InputString As String) As System.IO.MemoryStream
        Dim encoding As New System.Text.UTF8Encoding()
        Dim byteArray As Byte() = encoding.GetBytes(InputString)
        Dim memoryStream = New MemoryStream

        memoryStream.Write(byteArray, 0, byteArray.Length)
        Return memoryStream
    End Function

    ''' <summary>
    ''' The lazy pattern matches from each "[" to the next "]" on the same line, so any bracketed
    ''' text in the template, not only intended bookmarks, is treated as one and replaced.
    ''' </summary>
    Private Function GetBookmarks(ByVal content As String) As Collection
        Const cstrPattern As String = "(\[).*?(])"
        Dim MyBookmarks As New Collection
        Dim strBookmark As String = String.Empty

        ' Search for Bookmarks
        For Each match As RegularExpressions.Match In Regex.Matches(content, cstrPattern)
            strBookmark = match.ToString
            If Not MyBookmarks.Contains(strBookmark) Then
                MyBookmarks.Add(strBookmark)
            End If
        Next
        Return MyBookmarks
    End Function

End Class
