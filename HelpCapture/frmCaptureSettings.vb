Option Strict On
Option Explicit On
Imports System.IO
Imports HelpCapture.Application

''' <summary>
''' This dialog edits a Capture's image and text save settings. The fields are copied in when
''' DialogType is set and copied back only on OK.
''' </summary>
Friend Class frmCaptureSettings
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The name of this module
    ''' </summary>
    ''' <remarks></remarks>
    Private Const mcstrModuleName As String = "frmCaptureSettings"

    ''' <summary>
    ''' Is the form finished being loaded
    ''' </summary>
    ''' <remarks></remarks>
    Private mfFormIsLoaded As Boolean = False

    ''' <summary>
    ''' The type of dialogue to display
    ''' </summary>
    ''' <remarks></remarks>
    Private mDialogType As Application.stcdDialog

    ''' <summary>
    ''' The parent capture
    ''' </summary>
    ''' <remarks></remarks>
    Private mCapture As Capture

    ''' <summary>
    ''' Sets the current capture 
    ''' </summary>
    ''' <remarks></remarks>
    Public WriteOnly Property ParentCapture() As Object
        Set(ByVal NewValue As Object)
            ' Nothing passes through and leaves the form unfilled and unsaved. Any other type that
            ' is not a Capture throws InvalidCastException.
            mCapture = CType(NewValue, Capture)
        End Set
    End Property

    ''' <summary>
    ''' Sets the type of dialogue to show
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property DialogType() As Application.stcdDialog
        Set(ByVal NewValue As Application.stcdDialog)
            mDialogType = NewValue
            ' SetLayout runs on every assignment, so ParentCapture must be set before DialogType,
            ' or the fields stay empty because mCapture is still Nothing.
            SetLayout()
        End Set
    End Property

    ''' <summary>
    ''' Prepares the layout of this form
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetLayout()
        Select Case mDialogType
            Case stcdDialog.stcdSaveSettings
                SetImageProperties()
                SetTextProperties()
            Case stcdDialog.stcdSaveImageSettings
                ' Only the image tab remains. SaveSettings uses the same mDialogType, so the
                ' hidden tab's controls are never written back.
                tbcSettings.TabPages.Remove(tabText)
                SetImageProperties()
            Case stcdDialog.stcdSaveTextSettings
                tbcSettings.TabPages.Remove(tabImage)
                SetTextProperties()
        End Select
    End Sub
    ''' <summary>
    ''' Gets the image properties
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetImageProperties()
        ' The item order must match the stcsiSaveImageFormat values and the filter order in
        ' cmdBrowseSaveImage_Click, since all three are mapped by index.
        With cboImageFormat
            .Items.Clear()
            .Items.Add("Windows Bitmap (*.bmp)")
            .Items.Add("JPG/JPEG Format (*.jpg)")
            .Items.Add("Compuserve GIF (*.gif)")
            .Items.Add("Portable Network Graphics (*.png)")
            .Items.Add("Tagged Image File Format (*.tif)")
        End With
        If Not IsNothing(mCapture) Then
            With mCapture.Image
                txtImageFileFullName.Text = .FullName
                ' This cast relies on the stcsiSaveImageFormat values matching the item order
                ' above (0 = bmp through 4 = tif). Before Load, mfFormIsLoaded is False, so the
                ' change events raised here neither rewrite the extension nor enable OK.
                cboImageFormat.SelectedIndex = CInt(.SaveFormat)
                txtImageName.Text = .ImageName
                txtShortDescription.Text = .ShortDescription
                txtLongDescription.Text = .LongDescription
            End With
        End If
    End Sub

    ''' <summary>
    ''' Gets the text properties
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetTextProperties()
        ' The item order must match the stcstSaveTextFormat values and the filter in
        ' cmdBrowseSaveText_Click.
        With cboTextFormat
            .Items.Clear()
            .Items.Add("XML (*.xml)")
            .Items.Add("HTML (*.htm)")
            .Items.Add("Text (*.txt)")
        End With
        If Not IsNothing(mCapture) Then
            With mCapture.Text
                txtTextFileFullName.Text = .FullName
                cboTextFormat.SelectedIndex = CInt(.SaveFormat)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Close without changes
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Accept the new settings and close
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
        ' Values are copied into the capture before closing. Cancel skips this step.
        Call SaveSettings()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves the settings to the capture file
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveSettings()
        Select Case mDialogType
            Case stcdDialog.stcdSaveSettings
                Call SaveImageProperties()
                Call SaveTextProperties()
            Case stcdDialog.stcdSaveImageSettings
                Call SaveImageProperties()
            Case stcdDialog.stcdSaveTextSettings
                Call SaveTextProperties()
        End Select

    End Sub

    ''' <summary>
    ''' Saves the image settings
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveImageProperties()
        ' Without a capture, OK closes the form and saves nothing.
        If Not IsNothing(mCapture) Then
            With mCapture.Image
                .FullName = txtImageFileFullName.Text
                ' If nothing is selected, -1 is cast into the enum as is.
                .SaveFormat = CType(cboImageFormat.SelectedIndex, Application.stcsiSaveImageFormat)
                .ImageName = txtImageName.Text
                .ShortDescription = txtShortDescription.Text
                .LongDescription = txtLongDescription.Text
            End With
        End If
    End Sub

    ''' <summary>
    ''' Saves the text settings
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveTextProperties()
        If Not IsNothing(mCapture) Then
            With mCapture.Text
                .FullName = txtTextFileFullName.Text
                .SaveFormat = CType(cboTextFormat.SelectedIndex, Application.stcstSaveTextFormat)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Initialize the form
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub frmCaptureSettings_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' OK starts disabled on every load. Once mfFormIsLoaded is True, any edit enables it, and
        ' nothing disables it again.
        mfFormIsLoaded = False
        cmdOk.Enabled = False
        mfFormIsLoaded = True
    End Sub

    ''' <summary>
    ''' THe data in the form has been changed
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DataChanged()
        ' Change events raised while the fields are filled before Load must not enable OK, so this
        ' checks the loaded flag.
        If mfFormIsLoaded Then cmdOk.Enabled = True
    End Sub

    ''' <summary>
    ''' Browse for the image save file 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdBrowseSaveImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseSaveImage.Click
        Dim strNewFullName As String
        ' SaveFileDialog.FilterIndex is 1-based and SelectedIndex is 0-based, so PNG at index 3
        ' selects filter 4. With no selection, -1 + 1 gives 0.
        strNewFullName = SaveFile(txtImageFileFullName.Text, "Save As", "Bitmap file (*.bmp)|*.bmp|JPEG file (*.jpg)|*.jpg|GIF file (*.gif)|*.gif|PNG file (*.png)|*.png|TIFF file (*.tif)|*.tif", cboImageFormat.SelectedIndex + 1, True)
        If Len(strNewFullName) > 0 Then
            ' The comparison ignores case, so choosing the same path with different casing does
            ' not count as a change.
            If StrComp(txtImageFileFullName.Text, strNewFullName, CompareMethod.Text) <> 0 Then
                DataChanged()
                txtImageFileFullName.Text = strNewFullName
            End If
        End If
    End Sub

    ''' <summary>
    ''' Browse for the text save file 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdBrowseSaveText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseSaveText.Click
        Dim strNewFullName As String
        ' IsImage is left False, so the fallback folder comes from AppSettings.TextFolder.
        strNewFullName = SaveFile(txtTextFileFullName.Text, "Save As", "XML file (*.xml)|*.xml|HTML file (*.htm)|*.htm|Text file (*.txt)|*.txt", cboTextFormat.SelectedIndex + 1)
        If Len(strNewFullName) > 0 Then
            If StrComp(txtTextFileFullName.Text, strNewFullName, CompareMethod.Text) <> 0 Then
                DataChanged()
                txtTextFileFullName.Text = strNewFullName
            End If
        End If
    End Sub

    ''' <summary>
    ''' Open standard save as dialog
    ''' </summary>
    ''' <param name="FullName">path&name to save</param>
    ''' <param name="Title">Title of dialog</param>
    ''' <param name="Filter">Filter for types to save</param>
    ''' <param name="FilterIndex">Filter for types to save index</param>
    ''' <returns>Name</returns>
    ''' <remarks></remarks>
    Private Function SaveFile(ByVal FullName As String, ByVal Title As String, ByVal Filter As String, ByVal FilterIndex As Integer, Optional ByVal IsImage As Boolean = False) As String
        Dim dlgSaveFile As SaveFileDialog
        Dim strFullName As String = Nothing
        Dim strInitialDirectory As String = Nothing

        If Len(FullName) > 0 Then
            If File.Exists(FullName) Then
                strFullName = FullName
            End If
            strInitialDirectory = System.IO.Path.GetDirectoryName(FullName)
            If Not Directory.Exists(strInitialDirectory) Then
                strInitialDirectory = Nothing
            End If
        End If
        ' Len(Nothing) is 0, so this also covers an empty FullName and a folder that no longer
        ' exists.
        If Len(strInitialDirectory) = 0 Then
            strInitialDirectory = AppSettings.RootFolder
            If IsImage Then
                If Len(AppSettings.ImageFolder) > 0 Then
                    strInitialDirectory = Path.Combine(strInitialDirectory, AppSettings.ImageFolder)
                    If Not Directory.Exists(strInitialDirectory) Then
                        ' If the folder cannot be created, the error is ignored so the dialog
                        ' still opens. The dialog is then given a folder that does not exist.
                        Try
                            Directory.CreateDirectory(strInitialDirectory)
                        Catch ex As Exception
                        End Try
                    End If
                End If
            Else
                If Len(AppSettings.TextFolder) > 0 Then
                    strInitialDirectory = Path.Combine(strInitialDirectory, AppSettings.TextFolder)
                    If Not Directory.Exists(strInitialDirectory) Then
                        Try
                            Directory.CreateDirectory(strInitialDirectory)
                        Catch ex As Exception
                        End Try
                    End If
                End If

            End If
        End If
        ' This is the last fallback, used when AppSettings.RootFolder is also empty.
        If Len(strInitialDirectory) = 0 Then
            strInitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        End If
        dlgSaveFile = New SaveFileDialog
        With dlgSaveFile
            .Title = Title
            .InitialDirectory = strInitialDirectory
            .Filter = Filter
            .FilterIndex = FilterIndex
            ' The dialog always starts with AppSettings.DefaultFileName, not the name already in
            ' the text box. Only the folder is carried over from FullName.
            .FileName = AppSettings.DefaultFileName
            ' Cancelling returns Nothing. Callers test Len, which treats Nothing as length 0.
            If .ShowDialog() <> Windows.Forms.DialogResult.OK Then
                strFullName = Nothing
            Else
                strFullName = .FileName
            End If
        End With
        Return strFullName
    End Function

    ''' <summary>
    ''' Change the extension of the image filename and tell the program there are unsaved changes
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboImageFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboImageFormat.SelectedIndexChanged
        Dim strOldExtension As String
        Dim strNewExtension As String
        If mfFormIsLoaded Then
            strOldExtension = Path.GetExtension(txtImageFileFullName.Text)
            strNewExtension = Utils.GetImageExtension(CType(cboImageFormat.SelectedIndex, Application.stcsiSaveImageFormat), True)
            If StrComp(strOldExtension, strNewExtension, CompareMethod.Text) <> 0 Then
                ' Changing the text raises txtImageFileFullName_TextChanged. The extension now
                ' matches the format, so that handler leaves the combo alone and the two handlers
                ' do not keep triggering each other.
                txtImageFileFullName.Text = Path.ChangeExtension(txtImageFileFullName.Text, strNewExtension)
            End If
            DataChanged()
        End If
    End Sub

    ''' <summary>
    ''' Change the extension of the text filename and tell the program there are unsaved changes
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboTextFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTextFormat.SelectedIndexChanged
        Dim strOldExtension As String
        Dim strNewExtension As String
        If mfFormIsLoaded Then
            strOldExtension = Path.GetExtension(txtTextFileFullName.Text)
            strNewExtension = Utils.GetTextExtension(CType(cboTextFormat.SelectedIndex, Application.stcstSaveTextFormat), True)
            If StrComp(strOldExtension, strNewExtension, CompareMethod.Text) <> 0 Then
                txtTextFileFullName.Text = Path.ChangeExtension(txtTextFileFullName.Text, strNewExtension)
            End If
            DataChanged()
        End If
    End Sub

    ''' <summary>
    ''' change the format of the image filename name and tell the program there are unsaved changes
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtImageFileFullName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImageFileFullName.TextChanged
        Dim strExtension As String
        Dim strNewExtension As String
        If mfFormIsLoaded Then
            strExtension = Path.GetExtension(txtImageFileFullName.Text)
            strNewExtension = Utils.GetImageExtension(CType(cboImageFormat.SelectedIndex, Application.stcsiSaveImageFormat), True)
            If StrComp(strExtension, strNewExtension, CompareMethod.Text) <> 0 Then
                ' Select Case uses binary comparison, so only lower-case extensions are matched.
                ' ".BMP" or an unknown extension leaves the format as it is.
                Select Case strExtension
                    Case ".bmp"
                        cboImageFormat.SelectedIndex = 0
                    Case ".jpg", ".jpeg"
                        ' Setting SelectedIndex raises cboImageFormat_SelectedIndexChanged, which
                        ' may rewrite the file name to the format's own extension.
                        cboImageFormat.SelectedIndex = 1
                    Case ".gif"
                        cboImageFormat.SelectedIndex = 2
                    Case ".png"
                        cboImageFormat.SelectedIndex = 3
                    Case ".tif", ".tiff"
                        cboImageFormat.SelectedIndex = 4
                End Select
            End If
            DataChanged()
        End If
    End Sub

    ''' <summary>
    ''' change the format of the text filename name and tell the program there are unsaved changes
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtTextFileFullName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTextFileFullName.TextChanged
        Dim strExtension As String
        Dim strNewExtension As String
        If mfFormIsLoaded Then
            strExtension = Path.GetExtension(txtTextFileFullName.Text)
            strNewExtension = Utils.GetTextExtension(CType(cboTextFormat.SelectedIndex, Application.stcstSaveTextFormat), True)
            If StrComp(strExtension, strNewExtension, CompareMethod.Text) <> 0 Then
                ' This matches lower-case extensions only. Anything else keeps the current text
                ' format.
                Select Case strExtension
                    Case ".xml"
                        cboTextFormat.SelectedIndex = 0
                    Case ".htm", ".html"
                        cboTextFormat.SelectedIndex = 1
                    Case ".txt"
                        cboTextFormat.SelectedIndex = 2
                End Select
            End If
            DataChanged()
        End If
    End Sub

    ''' <summary>
    ''' Tell the program the image name has changed and there are unsaved changes
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtImageName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImageName.TextChanged
        DataChanged()
    End Sub

    ''' <summary>
    ''' Tell the program the short description has changed and there are unsaved changes
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtShortDescription_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtShortDescription.TextChanged
        DataChanged()
    End Sub

    ''' <summary>
    ''' Tell the program the long description has changed and there are unsaved changes
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtLongDescription_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLongDescription.TextChanged
        DataChanged()
    End Sub

    ''' <summary>
    ''' Open help file for this form 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        OpenHelp()
    End Sub

    ''' <summary>
    ''' If the user presses F1 then Open help file for this form 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmCaptureSettings_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        ' KeyPreview is set, so the form sees F1 even when a child control has focus. F1 with a
        ' modifier key is ignored.
        If e.KeyCode = Keys.F1 AndAlso e.Alt = False AndAlso e.Control = False AndAlso e.Shift = False Then
            OpenHelp()
        End If
    End Sub

    ''' <summary>
    ''' Open help file for this form 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub OpenHelp()
        Dim strHelpFilename As String
        ' This is a relative path, resolved against the current working directory. For example, it
        ' gives "helpcapture_frmCaptureSettings.htm".
        strHelpFilename = "helpcapture_" & Me.Name & ".htm"
        ' If the file is missing, nothing happens and no message is shown.
        If File.Exists(strHelpFilename) Then
            ' The page opens in the program associated with .htm files.
            System.Diagnostics.Process.Start(strHelpFilename)
        End If
    End Sub

End Class
