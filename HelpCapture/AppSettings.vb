' Central static settings store for the capture tool. It lazily opens and caches two option
' documents: a per-user file under the application data folder, and an optional project file whose
' path defaults to the same file. Typed properties map onto sections of those documents, and every
' setter saves the whole document at once. It also caches assembly attribute metadata, a
' name/value view of the command line, and runtime and security-zone strings, each computed on
' first read. Changing ProjectOptionsFile redirects every project-level property to the new file,
' while editor and general settings stay with the user file.
Imports System.Reflection
Imports System.IO
Imports System.Diagnostics
Imports System.Windows.Forms
Imports System.Text.RegularExpressions

Friend Class AppSettings
    ''' <summary>
    ''' Folder name used under both the per-user and all-users application data paths, and in the
    ''' default RootFolder under My Documents.
    ''' </summary>
    Friend Const HELP_GENERATOR As String = "Help Generator"

    ''' <summary>
    ''' Caches for AppBase, LicenseFile, SecurityZone and RuntimeVersion; Nothing marks a value not
    ''' yet computed.
    ''' </summary>
    Private Shared _strAppBase As String
    Private Shared _strConfigFile As String
    Private Shared _strLicenseFile As String
    Private Shared _strSecurityZone As String
    Private Shared _strRuntimeVersion As String

    ''' <summary>
    ''' Built lazily: the command-line view by CommandLineArgs or CommandLineHelpRequested, the
    ''' executing assembly's attributes by the App* properties, and the entry assembly's attributes
    ''' by ParentAppProduct.
    ''' </summary>
    Private Shared _objCommandLineArgs As Specialized.NameValueCollection = Nothing
    Private Shared _objAssemblyExecutedAttribs As Specialized.NameValueCollection = Nothing
    Private Shared _objAssemblyAttribs As Specialized.NameValueCollection = Nothing
    Private Shared _objConfig As Configuration.Configuration = Nothing

    ''' <summary>
    ''' Four instruction lines shown during capture, joined with CR LF so each appears on its own
    ''' line.
    ''' </summary>
    Friend Const CaptureInfo As String = _
"Move cursor: set initial capture position" & ControlChars.CrLf & _
 "Drag borders: refine area you want to capture" & ControlChars.CrLf & _
 "Press PrtScn: capture selected area" & ControlChars.CrLf & _
 "Press Esc: abort capture"

    ''' <summary>
    ''' Values for CaptureAction_Session, which lives only in memory and is never written to an
    ''' options file.
    ''' </summary>
    Friend Enum CaptureActionKind
        hccakDefault
        hccakGenerateDocument
        hccakDragDropCapturedItems
        hccakCaptureImage
        hccakImageToClipboard
        hccakAnimatedGIF

    End Enum

    ''' <summary>
    ''' Folder names below the application directory: AppProjectFolder adds projectfolder, and
    ''' AppTemplateFolder and DefaultHtmlTemplate add templates below that.
    ''' </summary>
    Private Const PROJECT_FOLDER As String = "projectfolder"
    Private Const TEMPLATE_FOLDER As String = "templates"

    ''' <summary>
    ''' Starts as GenerateDocument on every run, since it is never loaded from the options files.
    ''' </summary>
    Private Shared _CaptureAction_Session As CaptureActionKind = CaptureActionKind.hccakGenerateDocument

    ''' <summary>
    ''' Fallback for EmailTo when the unhandled-exception section has no non-empty EmailTo value.
    ''' </summary>
    Private Const DefaultEmailTo As String = "support@capturetool.example"
    Private Const DefaultAutomaticName As String = "screenshot"

    ''' <summary>
    ''' _projectOptions may hold the very same object as _options when both paths are equal, so a
    ''' save through either property writes the other's changes too.
    ''' </summary>
    Private Shared _options As ConfigManager.Options = Nothing
    Private Shared _projectOptions As ConfigManager.Options = Nothing
    ''' <summary>
    ''' Session-only flags with no persistence; they keep whatever the rest of the program assigns
    ''' during this run.
    ''' </summary>
    Private Shared _StandAloneMode As Boolean
    Private Shared _Text_Session As Boolean

    ''' <summary>
    ''' Private so the class is used only through its Shared members.
    ''' </summary>
    Private Sub New()

    End Sub

    ''' <summary>
    ''' Opens OptionsFile on the first read and returns the same instance afterwards. Assigning
    ''' replaces the cache without saving, and it does not reset a ProjectOptions value that was
    ''' shared with the old instance.
    ''' </summary>
    Public Shared Property Options() As ConfigManager.Options
        Get
            If _options Is Nothing Then
                _options = ConfigManager.Options.Open(OptionsFile)
            End If
            Return _options
        End Get
        Set(ByVal value As ConfigManager.Options)
            _options = value
        End Set
    End Property



    Public Shared Property ProjectOptions() As ConfigManager.Options
        Get
            If _projectOptions Is Nothing Then
                ' When the project file is the user file, reuse the open instance instead of
                ' opening a second copy, so edits through either property stay in one object.
                If OptionsFile = ProjectOptionsFile Then
                    _projectOptions = Options
                Else
                    _projectOptions = ConfigManager.Options.Open(ProjectOptionsFile)
                End If
            End If
            Return _projectOptions
        End Get
        Set(ByVal value As ConfigManager.Options)
            _projectOptions = value
        End Set
    End Property

    Private Shared _optionsFile As String
    Private Shared _projectOptionsFile As String
    ''' <summary>
    ''' The path is the application data folder plus the executable's base name with a .hproj
    ''' extension, e.g. Foo.exe gives AppDataFolder\Foo.hproj; it is computed once.
    ''' </summary>
    Public Shared ReadOnly Property OptionsFile() As String
        Get
            If _optionsFile Is Nothing Then
                _optionsFile = Path.Combine(AppDataFolder, Path.GetFileNameWithoutExtension(AppFileName) & ".hproj")
            End If
            Return _optionsFile
        End Get
    End Property


    ''' <summary>
    ''' Falls back to OptionsFile until a project path is assigned. ProjectOptions and RootFolder
    ''' compare this with OptionsFile to tell whether a separate project is open.
    ''' </summary>
    Public Shared Property ProjectOptionsFile() As String
        Get
            If _projectOptionsFile Is Nothing Then
                _projectOptionsFile = OptionsFile
            End If
            Return _projectOptionsFile
        End Get
        Set(ByVal value As String)
            _projectOptionsFile = value
            ' Setting the path drops the cached project options, so the next ProjectOptions read
            ' opens the new file, or shares Options when it is the user options file.
            _projectOptions = Nothing
        End Set
    End Property

    ''' <summary>
    ''' Built fresh on each read from the application directory; only HtmlTemplate checks whether
    ''' the file exists.
    ''' </summary>
    Public Shared ReadOnly Property DefaultHtmlTemplate() As String

        Get
            DefaultHtmlTemplate = Path.Combine(AppProjectFolder, TEMPLATE_FOLDER & "\generate\GenerateDocument.htm")

        End Get
    End Property

    Public Shared Property CaptureAction_Session() As CaptureActionKind
        Get
            CaptureAction_Session = _CaptureAction_Session
        End Get
        Set(ByVal value As CaptureActionKind)
            _CaptureAction_Session = value
        End Set
    End Property

    Public Shared Property Text_Session() As Boolean
        Get
            Text_Session = _Text_Session
        End Get
        Set(ByVal value As Boolean)
            _Text_Session = value
        End Set
    End Property

    Public Shared Property StandAloneMode() As Boolean
        Get
            StandAloneMode = _StandAloneMode
        End Get
        Set(ByVal value As Boolean)
            _StandAloneMode = value
        End Set
    End Property

    ''' <summary>
    ''' True when the command line yields a key named debug or a debugger is attached. Only
    ''' key=value or URL-style arguments create named keys, so -debug=1 counts, while a bare /debug
    ''' is stored under an argN key.
    ''' </summary>
    Public Shared ReadOnly Property DebugMode() As Boolean
        Get
            Return CommandLineArgs("debug") IsNot Nothing OrElse Debugger.IsAttached
        End Get
    End Property

    ''' <summary>
    ''' Reads the product of the assembly chosen by GetAssembly(False), cached apart from the
    ''' executing assembly's attributes used by the App* properties.
    ''' </summary>
    Public Shared ReadOnly Property ParentAppProduct() As String
        Get
            If _objAssemblyAttribs Is Nothing Then _objAssemblyAttribs = GetAssemblyAttribs(False)
            Return _objAssemblyAttribs("Product")
        End Get
    End Property

    ''' <summary>
    ''' Each App* property reads one key from the executing assembly's attribute collection, built
    ''' on first use by GetAssemblyAttribs; a key whose attribute is absent or empty yields Nothing.
    ''' </summary>
    Public Shared ReadOnly Property AppBuildDate() As String
        Get
            If _objAssemblyExecutedAttribs Is Nothing Then
                _objAssemblyExecutedAttribs = GetAssemblyAttribs()
            End If
            Return _objAssemblyExecutedAttribs("BuildDate")
        End Get
    End Property

    Public Shared ReadOnly Property AppProduct() As String
        Get
            If _objAssemblyExecutedAttribs Is Nothing Then
                _objAssemblyExecutedAttribs = GetAssemblyAttribs()
            End If
            Return _objAssemblyExecutedAttribs("Product")
        End Get
    End Property

    Public Shared ReadOnly Property AppCompany() As String
        Get
            If _objAssemblyExecutedAttribs Is Nothing Then
                _objAssemblyExecutedAttribs = GetAssemblyAttribs()
            End If
            Return _objAssemblyExecutedAttribs("Company")
        End Get
    End Property

    Public Shared ReadOnly Property AppCopyright() As String
        Get
            If _objAssemblyExecutedAttribs Is Nothing Then
                _objAssemblyExecutedAttribs = GetAssemblyAttribs()
            End If
            Return _objAssemblyExecutedAttribs("Copyright")
        End Get
    End Property

    Public Shared ReadOnly Property AppDescription() As String
        Get
            If _objAssemblyExecutedAttribs Is Nothing Then
                _objAssemblyExecutedAttribs = GetAssemblyAttribs()
            End If
            Return _objAssemblyExecutedAttribs("Description")
        End Get
    End Property

    Public Shared ReadOnly Property AppTitle() As String
        Get
            If _objAssemblyExecutedAttribs Is Nothing Then
                _objAssemblyExecutedAttribs = GetAssemblyAttribs()
            End If
            Return _objAssemblyExecutedAttribs("Title")
        End Get
    End Property

    Public Shared ReadOnly Property AppFullName() As String
        Get
            If _objAssemblyExecutedAttribs Is Nothing Then _objAssemblyExecutedAttribs = GetAssemblyAttribs()
            Return _objAssemblyExecutedAttribs("FullName")
        End Get
    End Property

    Public Shared ReadOnly Property CommandLineArgs() As Specialized.NameValueCollection
        Get
            If _objCommandLineArgs Is Nothing Then _objCommandLineArgs = GetCommandLineArgs()
            Return _objCommandLineArgs
        End Get
    End Property

    ''' <summary>
    ''' True if any key or value starts with help or ?, ignoring case. For example, /? becomes the
    ''' positional value ? and -help=x gives the key help. A bare ? counts as URL-style and adds
    ''' nothing, so it is not detected.
    ''' </summary>
    Public Shared ReadOnly Property CommandLineHelpRequested() As Boolean
        Get
            Dim strArg As String

            If _objCommandLineArgs Is Nothing Then _objCommandLineArgs = GetCommandLineArgs()
            If Not _objCommandLineArgs.HasKeys Then Return False

            For Each strArg In _objCommandLineArgs.AllKeys
                If Regex.IsMatch(strArg, "^(help|\?)", RegexOptions.IgnoreCase) Then Return True
                If Regex.IsMatch(_objCommandLineArgs(strArg), "^(help|\?)", RegexOptions.IgnoreCase) Then Return True
            Next strArg

            Return False
        End Get
    End Property

    ''' <summary>
    ''' Keeps the first three numeric parts of Environment.Version, e.g. 4.0.30319.42000 becomes
    ''' 4.0.30319, and caches the result.
    ''' </summary>
    Public Shared ReadOnly Property RuntimeVersion() As String
        Get
            ' format #.#.#
            If _strRuntimeVersion Is Nothing Then _strRuntimeVersion = Regex.Match(Environment.Version.ToString(), "\d+.\d+.\d+").ToString
            Return _strRuntimeVersion
        End Get
    End Property

    Public Shared ReadOnly Property AppVersion() As String
        Get
            If _objAssemblyExecutedAttribs Is Nothing Then
                _objAssemblyExecutedAttribs = GetAssemblyAttribs()
            End If
            Return _objAssemblyExecutedAttribs("Version")
        End Get
    End Property

    ''' <summary>
    ''' Application base directory from the current AppDomain's APPBASE data, cached;
    ''' Convert.ToString turns a Nothing value into an empty string.
    ''' </summary>
    Public Shared ReadOnly Property AppBase() As String
        Get
            If _strAppBase Is Nothing Then _strAppBase = Convert.ToString(AppDomain.CurrentDomain.GetData("APPBASE"))
            Return _strAppBase
        End Get
    End Property

    ''' <summary>
    ''' Zone derived from the AppBase path, stored as the enum name such as MyComputer and cached
    ''' for the process.
    ''' </summary>
    Public Shared ReadOnly Property SecurityZone() As String
        Get
            If _strSecurityZone Is Nothing Then _
                _strSecurityZone = System.Security.Policy.Zone.CreateFromUrl(AppSettings.AppBase).SecurityZone.ToString
            Return _strSecurityZone
        End Get
    End Property

    ''' <summary>
    ''' Read by reflection from the unhandled-exception section, so a missing, non-string or empty
    ''' value yields the built-in default.
    ''' </summary>
    Public Shared ReadOnly Property EmailTo() As String
        Get
            Return GetUnhandledExceptionStringOption("EmailTo", DefaultEmailTo)
        End Get
    End Property

    ''' <summary>
    ''' The help file is named after the executing assembly and expected beside it, e.g. Foo.exe
    ''' pairs with Foo.chm in AppPath.
    ''' </summary>
    Public Shared ReadOnly Property AppHelpFileName() As String
        Get
            Return System.IO.Path.GetFileNameWithoutExtension(Assembly.GetExecutingAssembly.Location) & ".chm"
        End Get
    End Property

    Public Shared ReadOnly Property AppHelpFileFullName() As String
        Get
            Return Path.Combine(AppPath, AppHelpFileName)
        End Get
    End Property

    Public Shared ReadOnly Property AppPath() As String
        Get
            Return System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location)
        End Get
    End Property

    Public Shared ReadOnly Property AppFileName() As String
        Get
            Return System.IO.Path.GetFileName(Assembly.GetExecutingAssembly.Location)
        End Get
    End Property
    ''' <summary>
    ''' With no separate project open, the root comes from the general RootFolder option, falling
    ''' back to the Help Generator folder under My Documents; with a project file, it is that file's
    ''' directory.
    ''' </summary>
    Public Shared ReadOnly Property RootFolder() As String
        Get
            If ProjectOptionsFile = OptionsFile Then
                Return GetGeneralStringOption("RootFolder", Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Help Generator\"))
            Else
                Return Path.GetDirectoryName(ProjectOptionsFile)
            End If
        End Get

    End Property
    Public Shared ReadOnly Property HelpEditorServerIP() As String
        Get
            Return ProjectOptions.HelpEditorServerConfig.IP
        End Get
    End Property

    Public Shared ReadOnly Property HelpEditorServerPort() As String
        Get
            Return ProjectOptions.HelpEditorServerConfig.Port
        End Get
    End Property
    ''' <summary>
    ''' Project-level storing settings: each setter writes the value and saves the whole project
    ''' document to ProjectOptionsFile, which may be the user options file.
    ''' </summary>
    Public Shared Property ImageFolder() As String
        Get
            Return ProjectOptions.StoringConfig.ImageFolder

        End Get
        Set(ByVal Value As String)
            ProjectOptions.StoringConfig.ImageFolder = Value
            ProjectOptions.Save(ProjectOptionsFile)
        End Set
    End Property

    Public Shared Property ImageFormat() As Integer
        Get
            ' Unknown format names read back as png, and out-of-range indexes are saved as png.
            Return GetImageFormatIndex(ProjectOptions.StoringConfig.ImageFormat)
        End Get
        Set(ByVal Value As Integer)
            ProjectOptions.StoringConfig.ImageFormat = GetImageFormatName(Value)
            ProjectOptions.Save(ProjectOptionsFile)
        End Set
    End Property

    Public Shared Property TextFolder() As String
        Get
            Return ProjectOptions.StoringConfig.TextFolder
        End Get
        Set(ByVal value As String)
            ProjectOptions.StoringConfig.TextFolder = value
            ProjectOptions.Save(ProjectOptionsFile)
        End Set
    End Property

    ''' <summary>
    ''' Always reports HTML; there is no stored text format setting.
    ''' </summary>
    Public Shared ReadOnly Property TextFormat() As Integer
        Get
            Return stcstSaveTextFormat.stcstHTML
        End Get
    End Property

    Public Shared Property DefaultFileName() As String
        Get
            Return ProjectOptions.StoringConfig.DefaultFileName

        End Get
        Set(ByVal Value As String)
            ProjectOptions.StoringConfig.DefaultFileName = Value
            ProjectOptions.Save(ProjectOptionsFile)
        End Set
    End Property

    Public Shared Property AutomaticNameEnabled() As Boolean
        Get
            Return ProjectOptions.StoringConfig.AutomaticNameEnabled
        End Get
        Set(ByVal value As Boolean)
            ProjectOptions.StoringConfig.AutomaticNameEnabled = value
            ProjectOptions.Save(ProjectOptionsFile)
        End Set
    End Property
    ''' <summary>
    ''' Editor and general settings live in the user options document and are saved to OptionsFile
    ''' on every set, whichever project is open.
    ''' </summary>
    Public Shared Property ImageEditor() As String
        Get
            Return Options.EditorsConfig.ImageEditor
        End Get
        Set(ByVal Value As String)
            Options.EditorsConfig.ImageEditor = Value
            Options.Save(OptionsFile)
        End Set
    End Property

    Public Shared Property HTMLEditor() As String
        Get
            Return Options.EditorsConfig.HTMLEditor
        End Get
        Set(ByVal Value As String)
            Options.EditorsConfig.HTMLEditor = Value
            Options.Save(OptionsFile)
        End Set
    End Property

    ''' <summary>
    ''' Returns the configured template; when it is empty (Len treats Nothing as 0), it tries
    ''' DefaultHtmlTemplate. The default is persisted only if that file exists. Otherwise an empty
    ''' string is returned and nothing is saved, so the check repeats on later reads.
    ''' </summary>
    Public Shared Property HtmlTemplate() As String
        Get
            Dim _HtmlTemplate As String
            _HtmlTemplate = Options.GeneralConfig.HtmlTemplate
            If Len(_HtmlTemplate) = 0 Then
                _HtmlTemplate = DefaultHtmlTemplate
                If File.Exists(_HtmlTemplate) Then
                    Options.GeneralConfig.HtmlTemplate = _HtmlTemplate
                    Options.Save(OptionsFile)
                Else
                    _HtmlTemplate = String.Empty
                End If
            End If
            Return _HtmlTemplate
        End Get
        Set(ByVal Value As String)
            Options.GeneralConfig.HtmlTemplate = Value
            Options.Save(OptionsFile)
        End Set
    End Property

    Public Shared Property ShowInfoForCapture() As Boolean
        Get
            Return Options.GeneralConfig.ShowInfoForCapture
        End Get
        Set(ByVal Value As Boolean)
            Options.GeneralConfig.ShowInfoForCapture = Value
            Options.Save(OptionsFile)
        End Set
    End Property

    ''' <summary>
    ''' Image size limits come from the project document and are read-only here.
    ''' </summary>
    Public Shared ReadOnly Property MaximumHeight() As Integer
        Get
            Return ProjectOptions.ImageSizeConfig.MaximumHeight
        End Get
    End Property

    Public Shared ReadOnly Property MaximumWidth() As Integer
        Get
            Return ProjectOptions.ImageSizeConfig.MaximumWidth
        End Get
    End Property
    Public Shared ReadOnly Property Resize() As Integer
        Get
            Return ProjectOptions.ImageSizeConfig.Resize
        End Get
    End Property

    ''' <summary>
    ''' True selects the executing assembly. False prefers the entry assembly and uses
    ''' GetCallingAssembly when GetEntryAssembly returns Nothing.
    ''' </summary>
    Private Shared Function GetAssembly(ByVal GetExecutingAssembly As Boolean) As System.Reflection.Assembly
        If GetExecutingAssembly Then
            Return System.Reflection.Assembly.GetExecutingAssembly
        Else
            If System.Reflection.Assembly.GetEntryAssembly Is Nothing Then
                Return System.Reflection.Assembly.GetCallingAssembly
            Else
                Return System.Reflection.Assembly.GetEntryAssembly
            End If
        End If
    End Function

    ''' <summary>
    ''' Maps six standard assembly attributes to short keys, then always appends BuildDate, Version
    ''' and FullName. Attributes with empty values are skipped, and a later value for a key that
    ''' already has one is ignored, so each mapped key holds one value.
    ''' </summary>
    Private Shared Function GetAssemblyAttribs(Optional ByVal GetExecutingAssembly As Boolean = True) As System.Collections.Specialized.NameValueCollection
        Dim objNameValueCollection As New Specialized.NameValueCollection
        Dim objAssembly As System.Reflection.Assembly = AppSettings.GetAssembly(GetExecutingAssembly)
        Dim objAttributes As Object() = objAssembly.GetCustomAttributes(False)
        Dim objAttribute As Object
        Dim strAttributeName, strAttributeValue As String

        For Each objAttribute In objAttributes
            ' Attribute types not listed below keep an empty value and are dropped by the check
            ' after the Select.
            strAttributeName = objAttribute.GetType.ToString
            strAttributeValue = ""

            Select Case strAttributeName
                Case "System.Reflection.AssemblyTrademarkAttribute"
                    strAttributeName = "Trademark"
                    strAttributeValue = DirectCast(objAttribute, System.Reflection.AssemblyTrademarkAttribute).Trademark.ToString
                Case "System.Reflection.AssemblyProductAttribute"
                    strAttributeName = "Product"
                    strAttributeValue = DirectCast(objAttribute, System.Reflection.AssemblyProductAttribute).Product.ToString
                Case "System.Reflection.AssemblyCopyrightAttribute"
                    strAttributeName = "Copyright"
                    strAttributeValue = DirectCast(objAttribute, System.Reflection.AssemblyCopyrightAttribute).Copyright.ToString
                Case "System.Reflection.AssemblyCompanyAttribute"
                    strAttributeName = "Company"
                    strAttributeValue = DirectCast(objAttribute, System.Reflection.AssemblyCompanyAttribute).Company.ToString
                Case "System.Reflection.AssemblyTitleAttribute"
                    strAttributeName = "Title"
                    strAttributeValue = DirectCast(objAttribute, System.Reflection.AssemblyTitleAttribute).Title.ToString
                Case "System.Reflection.AssemblyDescriptionAttribute"
                    strAttributeName = "Description"
                    strAttributeValue = DirectCast(objAttribute, _
                        System.Reflection.AssemblyDescriptionAttribute).Description.ToString
            End Select

            ' add attribute to collection
            If Not (strAttributeValue = "") Then
                ' A missing key reads as Nothing, which VB compares equal to an empty string, so
                ' the first value for each key is admitted.
                If objNameValueCollection(strAttributeName) = "" Then
                    objNameValueCollection.Add(strAttributeName, strAttributeValue)
                End If
            End If

        Next

        ' add extra info
        With objNameValueCollection
            ' Added unconditionally, so these three keys are present even when the assembly
            ' carries none of the mapped attributes.
            .Add("BuildDate", AssemblyBuildDate(objAssembly).ToString())
            .Add("Version", objAssembly.GetName.Version.ToString)
            .Add("FullName", objAssembly.FullName)
        End With

        Return objNameValueCollection
    End Function

    ''' <summary>
    ''' Adds every key=value pair from a URL-like argument, splitting on &amp;, ?, # and =; e.g.
    ''' ?mode=edit&amp;id=7 adds mode=edit and id=7. Keys keep any leading - or /, unlike in
    ''' GetKeyValueCommandLineArg.
    ''' </summary>
    Private Shared Sub GetURLCommandLineArgs(ByVal strURL As String, ByRef objNameValueCollection As Specialized.NameValueCollection)
        Dim objMatchCollection As MatchCollection
        Dim objMatch As Match

        objMatchCollection = Regex.Matches(strURL, "(?<Key>[^=#&?]+)=(?<Value>[^=#&]*)")
        For Each objMatch In objMatchCollection
            objNameValueCollection.Add(objMatch.Groups("Key").ToString, objMatch.Groups("Value").ToString)
        Next
    End Sub

    Private Shared Function IsURL(ByVal strAny As String) As Boolean
        If strAny.IndexOf("&") > -1 OrElse strAny.StartsWith("?") OrElse _
            strAny.ToLower.StartsWith("http://") Then Return True
    End Function

    ''' <summary>
    ''' Strips one leading - or / only, so --name keeps one dash.
    ''' </summary>
    Private Shared Function RemoveArgPrefix(ByVal strArg As String) As String
        If strArg.StartsWith("-") Or strArg.StartsWith("/") Then
            Return strArg.Substring(1)
        Else
            Return (strArg)
        End If
    End Function

    ''' <summary>
    ''' The whole argument must be key=value with a single =, and the value may be empty but may
    ''' hold no space or =. For example, /path=c:\x adds path=c:\x, while a=b=c returns False.
    ''' </summary>
    Private Shared Function GetKeyValueCommandLineArg(ByVal strArg As String, ByRef objNameValueCollection As Specialized.NameValueCollection) As Boolean
        Dim objMatchCollection As MatchCollection
        Dim objMatch As Match

        objMatchCollection = Regex.Matches(strArg, "(?<Key>^[^=]+)=(?<Value>[^= ]*$)")
        If objMatchCollection.Count = 0 Then Return False
        For Each objMatch In objMatchCollection
            objNameValueCollection.Add(RemoveArgPrefix(objMatch.Groups("Key").ToString), objMatch.Groups("Value").ToString)
        Next

        Return True
    End Function

    ''' <summary>
    ''' Classifies each argument in turn: URL-style ones add their pairs, key=value ones add one
    ''' pair, and anything else becomes arg0, arg1 and so on in order.
    ''' Environment.GetCommandLineArgs puts the program path first, so Foo.exe /x mode=a gives arg0
    ''' as that path, arg1=x and mode=a.
    ''' </summary>
    Private Shared Function GetCommandLineArgs() As Specialized.NameValueCollection
        Dim strCommandLineArgs() As String = Environment.GetCommandLineArgs
        Dim strArg As String
        Dim intArg As Integer = 0
        Dim objNameValueCollection As New Specialized.NameValueCollection

        If strCommandLineArgs.Length > 0 Then
            For Each strArg In strCommandLineArgs
                If IsURL(strArg) Then
                    GetURLCommandLineArgs(strArg, objNameValueCollection)
                Else
                    If Not GetKeyValueCommandLineArg(strArg, objNameValueCollection) Then
                        objNameValueCollection.Add("arg" & intArg, RemoveArgPrefix(strArg))
                        intArg = intArg + 1
                    End If
                End If
            Next strArg
        End If

        Return objNameValueCollection
    End Function

    ''' <summary>
    ''' Last write time of the assembly file, or Date.MaxValue if reading it throws.
    ''' </summary>
    Private Shared Function AssemblyFileTime(ByVal objAssembly As System.Reflection.Assembly) As Date
        Try
            Return File.GetLastWriteTime(objAssembly.Location)
        Catch ex As Exception
            Return Date.MaxValue
        End Try
    End Function

    ''' <summary>
    ''' Decodes the version as Build days after a fixed base date plus Revision two-second units.
    ''' For example, Build 100 and Revision 3600 give the base plus 100 days and 2 hours, plus one
    ''' more hour when that moment falls in daylight saving time. Results later than now, or
    ''' versions failing the Build and Revision checks, fall back to the file time.
    ''' </summary>
    Private Shared Function AssemblyBuildDate(ByVal objAssembly As System.Reflection.Assembly, Optional ByVal blnForceFileDate As Boolean = False) As Date

        Dim objVersion As System.Version = objAssembly.GetName.Version
        Dim dtBuildDate As Date

        If blnForceFileDate Then
            Return AssemblyFileTime(objAssembly)
        Else
            dtBuildDate = CDate("01/01/2000").AddDays(objVersion.Build).AddSeconds(objVersion.Revision * 2)
            If TimeZone.IsDaylightSavingTime(dtBuildDate, TimeZone.CurrentTimeZone.GetDaylightChanges(dtBuildDate.Year)) Then
                dtBuildDate = dtBuildDate.AddHours(1)
            End If
            If dtBuildDate > Date.Now Or objVersion.Build < 730 Or _
                objVersion.Revision = 0 Then
                Return AssemblyFileTime(objAssembly)
            Else
                Return dtBuildDate
            End If
        End If
    End Function

    ''' <summary>
    ''' Ensures the user data folder exists and writes the Options resource text to OptionsFile only
    ''' if that file is missing; an existing file is left as it is. Options opens OptionsFile
    ''' lazily, so a first read after this sees the seeded file.
    ''' </summary>
    Public Shared Sub CreateOptionsFileIfNotExists()
        Dim objStream As StreamWriter

        If Not Directory.Exists(AppDataFolder) Then
            Directory.CreateDirectory(AppDataFolder)
        End If


        If Not File.Exists(OptionsFile) Then
            objStream = New StreamWriter(OptionsFile)
            objStream.Write(My.Resources.Options)
            objStream.Close()
        End If
    End Sub

    ''' <summary>
    ''' Per-user application data folder plus Help Generator, holding OptionsFile and LicenseFile;
    ''' CreateOptionsFileIfNotExists creates it, this function does not.
    ''' </summary>
    Public Shared Function AppDataFolder() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), HELP_GENERATOR)
    End Function

    ''' <summary>
    ''' All-users counterpart of AppDataFolder, under the common application data folder.
    ''' </summary>
    Public Shared Function CommonAppDataFolder() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), HELP_GENERATOR)
    End Function

    ''' <summary>
    ''' Lies below the directory of the executing assembly, not under application data.
    ''' </summary>
    Public Shared Function AppProjectFolder() As String
        Return Path.Combine(AppPath, PROJECT_FOLDER)
    End Function

    Public Shared Function AppTemplateFolder() As String
        Return Path.Combine(AppProjectFolder, TEMPLATE_FOLDER)
    End Function

    Public Shared ReadOnly Property LicenseFile() As String
        Get
            If _strLicenseFile Is Nothing Then _strLicenseFile = Path.Combine(AppDataFolder, "helpgenerator_licenses.xml")
            Return _strLicenseFile
        End Get
    End Property

    ''' <summary>
    ''' Looks up the named property on the unhandled-exception section by reflection and returns it
    ''' only if it is a Boolean. A missing property, another type, or any exception, including one
    ''' from opening Options, gives defaultValue.
    ''' </summary>
    Public Shared Function GetUnhandledExceptionBooleanOption(ByVal optionName As String, ByVal defaultValue As Boolean) As Boolean
        Dim property_ As PropertyInfo
        Dim value As Object
        Try
            property_ = Options.UnhandledExceptionManagerConfig.GetType().GetProperty(optionName)
            If Not property_ Is Nothing Then
                value = property_.GetValue(Options.UnhandledExceptionManagerConfig, Nothing)
                If TypeOf value Is Boolean Then
                    Return CType(value, Boolean)
                End If
            End If
        Catch
        End Try
        Return defaultValue
    End Function

    ''' <summary>
    ''' Same lookup for strings, where an empty string also falls back to defaultValue.
    ''' </summary>
    Public Shared Function GetUnhandledExceptionStringOption(ByVal optionName As String, ByVal defaultValue As String) As String
        Dim property_ As PropertyInfo
        Dim value As Object
        Try
            property_ = Options.UnhandledExceptionManagerConfig.GetType().GetProperty(optionName)
            If Not property_ Is Nothing Then
                value = property_.GetValue(Options.UnhandledExceptionManagerConfig, Nothing)
                If TypeOf value Is String AndAlso value.ToString().Length > 0 Then
                    Return CType(value, String)
                End If
            End If
        Catch
        End Try
        Return defaultValue
    End Function
    ''' <summary>
    ''' Opens OptionsFile again on every call instead of using the cached Options. The Open call
    ''' sits outside the Try, so a failure to open propagates; only lookup errors fall back to
    ''' defaultValue.
    ''' </summary>
    Public Shared Function GetGeneralStringOption(ByVal optionName As String, ByVal defaultValue As String) As String
        Dim general As ConfigManager.General
        Dim property_ As PropertyInfo
        Dim value As Object

        general = ConfigManager.Options.Open(OptionsFile).GeneralConfig
        Try
            property_ = general.GetType().GetProperty(optionName)
            If Not property_ Is Nothing Then
                value = property_.GetValue(general, Nothing)
                If TypeOf value Is String AndAlso value.ToString().Length > 0 Then
                    Return CType(property_.GetValue(general, Nothing), String)
                End If
            End If
        Catch
        End Try
        Return defaultValue
    End Function

    ''' <summary>
    ''' Finds the position of the lowercased name in ImageFormats. The fallback uses the stcsiPng
    ''' enum value as a position, so it relies on that value lining up with the png entry.
    ''' </summary>
    Private Shared Function GetImageFormatIndex(ByVal formatName As String) As Integer
        Dim i As Integer

        For i = 0 To ConfigManager.Options.ImageFormats.Length - 1
            If ConfigManager.Options.ImageFormats(i) = formatName.ToLower() Then
                Return i
            End If
        Next

        Return stcsiSaveImageFormat.stcsiPng
    End Function

    ''' <summary>
    ''' Reverse of GetImageFormatIndex for valid positions, e.g. 0 returns ImageFormats(0).
    ''' </summary>
    Private Shared Function GetImageFormatName(ByVal index As Integer) As String
        If index >= 0 And index < ConfigManager.Options.ImageFormats.Length Then
            Return ConfigManager.Options.ImageFormats(index)
        Else
            Return ConfigManager.Options.ImageFormats(stcsiSaveImageFormat.stcsiPng)
        End If
    End Function
End Class
