Imports System.IO
Imports System.Xml.Serialization

Namespace Global.ConfigManager

    ''' <summary>
    ''' The options file (.hproj) as objects: one section per group of settings, read and written as
    ''' XML with XmlSerializer. My.Resources.Options holds this class serialised with the defaults
    ''' set below, so both must change together.
    ''' </summary>
    <XmlRoot("Options")> _
    Public Class Options

        ''' <summary>
        ''' Image format names in the order of stcsiSaveImageFormat (bmp 0 ... tif 4), lower case:
        ''' AppSettings maps the stored name to its index through this list.
        ''' </summary>
        Public Shared ImageFormats As String() = {"bmp", "jpg", "gif", "png", "tif"}

        ''' <summary>
        ''' Suggested default file names; the bracketed parts are replaced at capture time
        ''' (Screenshot.ReplaceSubst).
        ''' </summary>
        Public Shared DefaultFileNames As String() = {"screenshot", "[Top Object Name]", "[YYYYMMDD]", "[hhmmss]"}

        Private mGeneralConfig As New General
        Private mStoringConfig As New Storing
        Private mEditorsConfig As New Editors
        Private mImageSizeConfig As New ImageSize
        Private mHotkeysConfig As New Hotkeys
        Private mHelpEditorServerConfig As New HelpEditorServer
        Private mUnhandledExceptionManagerConfig As New UnhandledExceptionSettings

        Public Property GeneralConfig() As General
            Get
                Return mGeneralConfig
            End Get
            Set(ByVal value As General)
                mGeneralConfig = value
            End Set
        End Property

        Public Property StoringConfig() As Storing
            Get
                Return mStoringConfig
            End Get
            Set(ByVal value As Storing)
                mStoringConfig = value
            End Set
        End Property

        Public Property EditorsConfig() As Editors
            Get
                Return mEditorsConfig
            End Get
            Set(ByVal value As Editors)
                mEditorsConfig = value
            End Set
        End Property

        Public Property ImageSizeConfig() As ImageSize
            Get
                Return mImageSizeConfig
            End Get
            Set(ByVal value As ImageSize)
                mImageSizeConfig = value
            End Set
        End Property

        Public Property HotkeysConfig() As Hotkeys
            Get
                Return mHotkeysConfig
            End Get
            Set(ByVal value As Hotkeys)
                mHotkeysConfig = value
            End Set
        End Property

        Public Property HelpEditorServerConfig() As HelpEditorServer
            Get
                Return mHelpEditorServerConfig
            End Get
            Set(ByVal value As HelpEditorServer)
                mHelpEditorServerConfig = value
            End Set
        End Property

        Public Property UnhandledExceptionManagerConfig() As UnhandledExceptionSettings
            Get
                Return mUnhandledExceptionManagerConfig
            End Get
            Set(ByVal value As UnhandledExceptionSettings)
                mUnhandledExceptionManagerConfig = value
            End Set
        End Property

        ''' <summary>
        ''' Reads an options file. A file that does not exist yet (a new project file) gives the
        ''' defaults; elements missing from the file keep their defaults too.
        ''' </summary>
        Public Shared Function Open(ByVal strPath As String) As Options
            If Not File.Exists(strPath) Then
                Return New Options
            End If
            Using objStream As New FileStream(strPath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Return CType(New XmlSerializer(GetType(Options)).Deserialize(objStream), Options)
            End Using
        End Function

        ''' <summary>
        ''' Writes the whole options file, creating its folder when needed.
        ''' </summary>
        Public Sub Save(ByVal strPath As String)
            Dim strFolder As String = Path.GetDirectoryName(Path.GetFullPath(strPath))
            If Not Directory.Exists(strFolder) Then
                Directory.CreateDirectory(strFolder)
            End If
            Using objStream As New FileStream(strPath, FileMode.Create, FileAccess.Write)
                Call New XmlSerializer(GetType(Options)).Serialize(objStream, Me)
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' User settings: where captures go and what a capture shows first.
    ''' </summary>
    Public Class General
        Private mstrRootFolder As String = String.Empty
        Private mstrHtmlTemplate As String = String.Empty
        Private mblnShowInfoForCapture As Boolean = True

        ''' <summary>
        ''' Empty means "Help Generator\" under My Documents (AppSettings.RootFolder).
        ''' </summary>
        Public Property RootFolder() As String
            Get
                Return mstrRootFolder
            End Get
            Set(ByVal value As String)
                mstrRootFolder = If(value, String.Empty)
            End Set
        End Property

        ''' <summary>
        ''' Empty means the bundled template (AppSettings.HtmlTemplate).
        ''' </summary>
        Public Property HtmlTemplate() As String
            Get
                Return mstrHtmlTemplate
            End Get
            Set(ByVal value As String)
                mstrHtmlTemplate = If(value, String.Empty)
            End Set
        End Property

        Public Property ShowInfoForCapture() As Boolean
            Get
                Return mblnShowInfoForCapture
            End Get
            Set(ByVal value As Boolean)
                mblnShowInfoForCapture = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Project settings: folders, image format and file naming of the saved captures.
    ''' </summary>
    Public Class Storing
        Private mstrImageFolder As String = "Images"
        Private mstrImageFormat As String = "png"
        Private mstrTextFolder As String = String.Empty
        Private mstrDefaultFileName As String = "screenshot"
        Private mblnAutomaticNameEnabled As Boolean

        ''' <summary>
        ''' Sub-folder of the root folder for images.
        ''' </summary>
        Public Property ImageFolder() As String
            Get
                Return mstrImageFolder
            End Get
            Set(ByVal value As String)
                mstrImageFolder = value
            End Set
        End Property

        ''' <summary>
        ''' One of Options.ImageFormats.
        ''' </summary>
        Public Property ImageFormat() As String
            Get
                Return mstrImageFormat
            End Get
            Set(ByVal value As String)
                mstrImageFormat = value
            End Set
        End Property

        ''' <summary>
        ''' Sub-folder of the root folder for documents; empty is the root folder itself.
        ''' </summary>
        Public Property TextFolder() As String
            Get
                Return mstrTextFolder
            End Get
            Set(ByVal value As String)
                mstrTextFolder = value
            End Set
        End Property

        Public Property DefaultFileName() As String
            Get
                Return mstrDefaultFileName
            End Get
            Set(ByVal value As String)
                mstrDefaultFileName = value
            End Set
        End Property

        Public Property AutomaticNameEnabled() As Boolean
            Get
                Return mblnAutomaticNameEnabled
            End Get
            Set(ByVal value As Boolean)
                mblnAutomaticNameEnabled = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Programs that open the saved image and the generated document.
    ''' </summary>
    Public Class Editors
        Private mstrImageEditor As String = String.Empty
        Private mstrHTMLEditor As String = String.Empty

        Public Property ImageEditor() As String
            Get
                Return mstrImageEditor
            End Get
            Set(ByVal value As String)
                mstrImageEditor = value
            End Set
        End Property

        Public Property HTMLEditor() As String
            Get
                Return mstrHTMLEditor
            End Get
            Set(ByVal value As String)
                mstrHTMLEditor = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Size limits of a captured image: Resize in percent (0 switches resizing off), maximum
    ''' height and width in pixels (0 is no limit).
    ''' </summary>
    Public Class ImageSize
        Private mintMaximumHeight As Integer
        Private mintMaximumWidth As Integer
        Private mintResize As Integer = 100

        Public Property MaximumHeight() As Integer
            Get
                Return mintMaximumHeight
            End Get
            Set(ByVal value As Integer)
                mintMaximumHeight = value
            End Set
        End Property

        Public Property MaximumWidth() As Integer
            Get
                Return mintMaximumWidth
            End Get
            Set(ByVal value As Integer)
                mintMaximumWidth = value
            End Set
        End Property

        Public Property Resize() As Integer
            Get
                Return mintResize
            End Get
            Set(ByVal value As Integer)
                mintResize = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Global hotkeys as "Modifier+Modifier+Key" text, e.g. "Ctrl+F10"; empty is no hotkey.
    ''' </summary>
    Public Class Hotkeys
        Private mstrCaptureImage As String = "Ctrl+F10"
        Private mstrDragDropCapturedItems As String = "Alt+F10"
        Private mstrGenerateDocument As String = "F10"
        Private mstrImageToClipboard As String = String.Empty

        Public Property CaptureImage() As String
            Get
                Return mstrCaptureImage
            End Get
            Set(ByVal value As String)
                mstrCaptureImage = If(value, String.Empty)
            End Set
        End Property

        Public Property DragDropCapturedItems() As String
            Get
                Return mstrDragDropCapturedItems
            End Get
            Set(ByVal value As String)
                mstrDragDropCapturedItems = If(value, String.Empty)
            End Set
        End Property

        Public Property GenerateDocument() As String
            Get
                Return mstrGenerateDocument
            End Get
            Set(ByVal value As String)
                mstrGenerateDocument = If(value, String.Empty)
            End Set
        End Property

        Public Property ImageToClipboard() As String
            Get
                Return mstrImageToClipboard
            End Get
            Set(ByVal value As String)
                mstrImageToClipboard = If(value, String.Empty)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The help editor that a finished document is sent to over TCP.
    ''' </summary>
    Public Class HelpEditorServer
        Private mstrIP As String = "127.0.0.1"
        Private mintPort As Integer = 8765

        Public Property IP() As String
            Get
                Return mstrIP
            End Get
            Set(ByVal value As String)
                mstrIP = value
            End Set
        End Property

        Public Property Port() As Integer
            Get
                Return mintPort
            End Get
            Set(ByVal value As Integer)
                mintPort = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Settings of the unhandled-exception report; AppSettings reads them by property name.
    ''' </summary>
    Public Class UnhandledExceptionSettings
        Private mstrEmailTo As String = String.Empty

        ''' <summary>
        ''' Empty means AppSettings' default address.
        ''' </summary>
        Public Property EmailTo() As String
            Get
                Return mstrEmailTo
            End Get
            Set(ByVal value As String)
                mstrEmailTo = value
            End Set
        End Property
    End Class

End Namespace
