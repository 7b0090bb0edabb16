Imports System.IO
Imports System.Windows.Forms

Imports ExceptionManager
Imports ConfigManager

Public Class Application
    Private WithEvents mCapture As New Capture
    ''' <summary>
    ''' One dialog is built per Application with the default options, and the Dialog property and
    ''' DefaultOptionsDialog always use this same instance.
    ''' </summary>
    Private mDialog As Dialog = New Dialog(stcdDialog.stcdDefaultOptions, Me)

#Region "Enumerated Types"
    ' ***** Represents types for the dialog 'Options' 
    Public Enum stcdDialog
        stcdSaveSettings = 1
        stcdSaveImageSettings = 2
        stcdSaveTextSettings = 3
        stcdDefaultOptions = 4
    End Enum
    ' ***** Represents types for save image formats
    Public Enum stcsiSaveImageFormat
        ''' <summary>
        ''' Values are explicit, so reordering members does not change the numbers that get saved.
        ''' </summary>
        stcsiDefault = -1
        stcsiBitmap = 0
        stcsiJpeg = 1
        stcsiGif = 2
        stcsiPng = 3
        stcsiTiff = 4
    End Enum
    ' ***** Represents types for save text formats
    Public Enum stcstSaveTextFormat
        stcstDefault = -1
        stcstXML = 0
        stcstHTML = 1
    End Enum
#End Region

#Region "Properties"
    Public ReadOnly Property Version() As String
        Get
            Version = AppSettings.AppVersion
        End Get
    End Property

    ' ***** Represents name of the project file.
    Public Property ProjectOptionsFile() As String
        Get
            ProjectOptionsFile = AppSettings.ProjectOptionsFile
        End Get
        Set(ByVal value As String)
            AppSettings.ProjectOptionsFile = value
        End Set
    End Property

    ' ***** Represents the default path for the folder that contains all images.
    Public Property ImageFolder() As String
        Get
            ImageFolder = AppSettings.ImageFolder
        End Get
        Set(ByVal Value As String)
            AppSettings.ImageFolder = Value
        End Set
    End Property

    ' ***** Represents the default format for the save imaging option.
    Public Property DefaultImageSaveFormat() As stcsiSaveImageFormat
        Get
            ' The format's index is converted back to the enum implicitly.
            DefaultImageSaveFormat = AppSettings.ImageFormat
        End Get
        Set(ByVal value As stcsiSaveImageFormat)
            AppSettings.ImageFormat = value
        End Set
    End Property

    ' ***** Represents default value for the file name in automations.
    Public Property DefaultFileName() As String
        Get
            DefaultFileName = AppSettings.DefaultFileName
        End Get
        Set(ByVal value As String)
            AppSettings.DefaultFileName = value
        End Set
    End Property

    ' ***** Represents whether automatic file naming is enabled.
    Public Property AutomaticFileNamingEnabled() As Boolean
        Get
            AutomaticFileNamingEnabled = AppSettings.AutomaticNameEnabled
        End Get
        Set(ByVal value As Boolean)
            AppSettings.AutomaticNameEnabled = value
        End Set
    End Property

    ' ***** Represents the options dialog.
    Public ReadOnly Property Dialog() As Dialog
        Get
            Dialog = mDialog
        End Get
    End Property

#End Region

#Region "Methods"
    Public Sub DefaultOptionsDialog()
        Me.Dialog.Show()
    End Sub
#End Region

End Class
