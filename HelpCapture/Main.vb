' Image and Text hold what a capture needs to save an image or a text file: a target folder, a
' file name, a save format and the descriptions. Both are tied to a parent Capture and resolve
' their full file path lazily from AppSettings on first read of FullName. Setting most descriptive
' members turns on the Capture flag. Dialog turns a dialog kind into a modal settings or options
' form, passing the owning Capture when the form is a save-settings form.
Imports System.IO
Imports HelpCapture.AppSettings

''' <summary>
''' Holds the per-capture image target; blank or zero members fall back to AppSettings when read.
''' </summary>
Public Class Image
    Public Event Captured()

    Private mFileFullName As String
    Private mFileName As String
    Private mPath As String
    Private mShortDescription As String
    Private mLongDescription As String
    Private mImageName As String
    Private mSaveFormat As stcsiSaveImageFormat = stcsiSaveImageFormat.stcsiDefault
    Private mMaximumHeight As Integer
    Private mMaximumWidth As Integer
    Private mResize As Single
    Private mParent As Capture
    Private mCapture As Boolean

    Public Property MaximumHeight() As Integer
        Get
            ' An unset or zero height falls back to AppSettings.MaximumHeight on each read; a stored
            ' 0 never takes effect.
            If mMaximumHeight = 0 Then mMaximumHeight = AppSettings.MaximumHeight
            Return (mMaximumHeight)
        End Get
        Set(ByVal value As Integer)
            mMaximumHeight = value
        End Set
    End Property
    Public Property MaximumWidth() As Integer
        Get
            If mMaximumWidth = 0 Then mMaximumWidth = AppSettings.MaximumWidth
            Return (mMaximumWidth)
        End Get
        Set(ByVal value As Integer)
            mMaximumWidth = value
        End Set
    End Property
    Public Property Resize() As Single
        Get
            ' A resize factor of 0 cannot be kept and reads back as AppSettings.Resize.
            If mResize = 0 Then mResize = AppSettings.Resize
            Return (mResize)
        End Get
        Set(ByVal value As Single)
            mResize = value
        End Set
    End Property
    Public Property Capture() As Boolean
        Get
            Return (mCapture)
        End Get
        Set(ByVal value As Boolean)
            mCapture = value
        End Set
    End Property
    Public Property Parent() As Capture
        Get
            Return (mParent)
        End Get
        Set(ByVal value As Capture)
            mParent = value
        End Set
    End Property
    ''' <summary>
    ''' Each read builds a new Dialog for the image save settings, owned by the current Parent.
    ''' </summary>
    Public ReadOnly Property Dialog() As Dialog
        Get
            Return (New Dialog(stcdDialog.stcdSaveImageSettings, Parent))
        End Get
    End Property
    ''' <summary>
    ''' The path is built once and cached; later changes to FileName or Path do not affect it unless
    ''' FullName is first set to an empty string.
    ''' </summary>
    Public Property FullName() As String
        Get
            If Len(mFileFullName) = 0 Then
                mFileFullName = GetFullName()
            End If
            Return (mFileFullName)
        End Get
        Set(ByVal value As String)
            ' Assigning a name directly skips GetFullName and marks the item for capture.
            mFileFullName = value
            Capture = True
        End Set
    End Property
    Public Property FileName() As String
        Get
            Return (mFileName)
        End Get
        Set(ByVal value As String)
            mFileName = value
        End Set
    End Property
    Public Property Path() As String
        Get
            ' With no explicit path, reading this may call GetFullName through FullName, which can
            ' create folders as a side effect.
            Return (If(Len(mPath) > 0, mPath, If(Len(FullName) > 0, IO.Path.GetDirectoryName(FullName), Nothing)))
        End Get
        Set(ByVal value As String)
            mPath = value
        End Set
    End Property
    Public Property ImageName() As String
        Get
            Return (mImageName)
        End Get
        Set(ByVal value As String)
            mImageName = value
            Capture = True
        End Set
    End Property
    Public Property ShortDescription() As String
        Get
            Return (mShortDescription)
        End Get
        Set(ByVal value As String)
            mShortDescription = value
            Capture = True
        End Set
    End Property
    Public Property LongDescription() As String
        Get
            Return (mLongDescription)
        End Get
        Set(ByVal value As String)
            mLongDescription = value
            Capture = True
        End Set
    End Property
    Public Property SaveFormat() As stcsiSaveImageFormat
        Get
            Return (mSaveFormat)
        End Get
        Set(ByVal value As stcsiSaveImageFormat)
            mSaveFormat = value
            Capture = True
        End Set
    End Property
    ''' <summary>
    ''' Builds root or explicit folder, then the image subfolder, then the file name plus extension.
    ''' For example, with no mPath, RootFolder C:\Help, ImageFolder Images and FileName Step1, it
    ''' yields C:\Help\Images\Step1 followed by what GetImageExtension returns for the format.
    ''' </summary>
    Private Function GetFullName() As String
        Dim rsltGetFullName As String = Nothing
        ' Assigning through the property also sets Capture to True, so merely reading FullName
        ' with the default format turns capture on.
        If SaveFormat = stcsiSaveImageFormat.stcsiDefault Then
            SaveFormat = AppSettings.ImageFormat
        End If
        Dim Path As String = mPath
        Dim FileName As String = mFileName
        If Len(Path) = 0 Then
            Path = AppSettings.RootFolder
        End If
        ' The subfolder is created only when ImageFolder is set; the root folder itself is never
        ' created here.
        If Len(AppSettings.ImageFolder) > 0 Then
            Path = IO.Path.Combine(Path, AppSettings.ImageFolder)
            If Not IO.Directory.Exists(Path) Then
                Try
                    ' Any exception is discarded, so a path is still returned even if the folder
                    ' could not be made.
                    IO.Directory.CreateDirectory(Path)
                Catch ex As Exception

                End Try
            End If
        End If
        ' With automatic naming off and no file name, the result stays Nothing and FullName
        ' returns Nothing.
        If Len(FileName) = 0 AndAlso AppSettings.AutomaticNameEnabled Then

            FileName = AppSettings.DefaultFileName

        End If
        If Len(FileName) > 0 Then
            FileName &= GetImageExtension(SaveFormat, True)
            rsltGetFullName = IO.Path.Combine(Path, FileName)
        End If
        Return (rsltGetFullName)
    End Function
    ''' <summary>
    ''' The parent is needed for Dialog, which hands it to the settings form.
    ''' </summary>
    Public Sub New(ByVal Parent As Capture)
        mParent = Parent
    End Sub
End Class
''' <summary>
''' Text-file counterpart of Image, with the same lazy path rules but no size or description
''' members.
''' </summary>
Public Class Text
    Private mFileFullName As String
    Private mFileName As String
    Private mPath As String
    Private mSaveFormat As stcstSaveTextFormat = stcstSaveTextFormat.stcstDefault
    Private mParent As Capture
    Private mCapture As Boolean
    Public Property Capture() As Boolean
        Get
            Return (mCapture)
        End Get
        Set(ByVal value As Boolean)
            mCapture = value

        End Set
    End Property
    Public ReadOnly Property Dialog() As Dialog
        Get
            Return (New Dialog(stcdDialog.stcdSaveTextSettings, Parent))
        End Get
    End Property
    Public Property Parent() As Capture
        Get
            Return (mParent)
        End Get
        Set(ByVal value As Capture)
            mParent = value
        End Set
    End Property
    ''' <summary>
    ''' Cached like Image.FullName; an empty string forces it to be rebuilt on the next read.
    ''' </summary>
    Public Property FullName() As String
        Get
            If Len(mFileFullName) = 0 Then
                mFileFullName = GetFullName()
            End If
            Return (mFileFullName)
        End Get
        Set(ByVal value As String)
            mFileFullName = value
            Capture = True
        End Set
    End Property
    Public Property FileName() As String
        Get
            Return (mFileName)
        End Get
        Set(ByVal value As String)
            mFileName = value
        End Set
    End Property
    Public Property Path() As String
        Get
            Return (If(Len(mPath) > 0, mPath, If(Len(FullName) > 0, IO.Path.GetDirectoryName(FullName), Nothing)))
        End Get
        Set(ByVal value As String)
            mPath = value
        End Set
    End Property
    ''' <summary>
    ''' Follows the same steps as Image.GetFullName, using TextFolder and GetTextExtension, and
    ''' converts the stored TextFormat setting to the text format enum.
    ''' </summary>
    Private Function GetFullName() As String
        Dim rsltGetFullName As String = Nothing
        If SaveFormat = stcstSaveTextFormat.stcstDefault Then
            SaveFormat = CType(AppSettings.TextFormat, stcstSaveTextFormat)
        End If
        Dim Path As String = mPath
        Dim FileName As String = mFileName
        If Len(Path) = 0 Then
            Path = AppSettings.RootFolder
        End If
        If Len(AppSettings.TextFolder) > 0 Then
            Path = IO.Path.Combine(Path, AppSettings.TextFolder)

        End If
        ' Unlike the image path, the final folder is created here even when no subfolder is
        ' configured, so the root folder may be created too.
        If Not IO.Directory.Exists(Path) Then
            Try
                IO.Directory.CreateDirectory(Path)
            Catch ex As Exception

            End Try
        End If
        ' If neither a file name nor automatic naming is available, Nothing is returned.
        If Len(FileName) = 0 AndAlso AppSettings.AutomaticNameEnabled Then
            FileName = AppSettings.DefaultFileName
        End If
        If Len(FileName) > 0 Then
            FileName &= GetTextExtension(SaveFormat, True)
            rsltGetFullName = IO.Path.Combine(Path, FileName)
        End If
        Return (rsltGetFullName)
    End Function
    Public Property SaveFormat() As stcstSaveTextFormat
        Get
            Return (mSaveFormat)
        End Get
        Set(ByVal value As stcstSaveTextFormat)
            mSaveFormat = value
            ' Like the image format setter, this also runs when GetFullName applies the default
            ' format.
            Capture = True
        End Set
    End Property
    Public Sub New(ByVal Parent As Capture)
        mParent = Parent
    End Sub
End Class
''' <summary>
''' Turns a dialog kind and an owner into a modal form.
''' </summary>
Public Class Dialog
    Private mDialogType As stcdDialog
    Private mOwner As Object = Nothing
    ''' <summary>
    ''' The owner is stored as Object and passed unchanged to frmCaptureSettings.ParentCapture.
    ''' </summary>
    Public Sub New(ByVal DialogType As stcdDialog, ByRef Owner As Object)
        mDialogType = DialogType
        mOwner = Owner
    End Sub
    Public Sub Show()
        Select Case mDialogType
            ' All three save-settings kinds share one form, which receives the kind so it can
            ' select what to show.
            Case stcdDialog.stcdSaveSettings, stcdDialog.stcdSaveImageSettings, stcdDialog.stcdSaveTextSettings
                With New frmCaptureSettings
                    .ParentCapture = mOwner
                    .DialogType = mDialogType
                    .ShowDialog()
                End With
            Case stcdDialog.stcdDefaultOptions
                ' The options form is opened without the owner.
                With New frmOptions
                    .ShowDialog()
                End With
        End Select
    End Sub
End Class
