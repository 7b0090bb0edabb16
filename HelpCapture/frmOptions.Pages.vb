' Event handlers and helpers behind the options dialog's pages. Edits in the controls call
' DataChanged, which raises dirty flags and enables OK. SaveOptions later writes the license data,
' the recent root folder list, the user and project options files and the extra texts, in that
' order. The recent root folders are kept in the ordered collection mRecentFolders and mirrored in
' the registry as values Dir1 to Dir10: RecentFoldersList reads them and RefreshFolderList writes
' them with the current folder first. Hotkey controls are checked against each other and against
' the system by registering and at once releasing each key. The extra texts list is edited in
' place through a floating text box and turned into XSL nodes inside capture2tree.xsl.
#Region "Imports"

Imports System.ComponentModel
Imports System.Configuration
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Web
Imports Microsoft.Win32
Imports ConfigManager
Imports ExceptionManager
Imports HelpCapture.C2H.AppUtils

#End Region

Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

#Region "General"

    ' Saves changed options. 
    ' If modified data in License tab is not valid
    ' it returns False and options are not saved.
    Private Function SaveOptions() As Boolean

        ' Code below it for License tab
        If mfLicenseInfoDirty Then
            ' A failed license check returns before anything is written, so changes on the other
            ' tabs do not reach disk either; mfLicenseInfoDirty stays set, so the next save runs
            ' the check again.
            If Not SetLicenseInfo() Then
                ' Cursor focus is bad achieved in method SetLicenseInfo.
                ' It always gets back to Name textbox and we can not change it.
                ' Name is ok and Code is invalid.
                ' Therefore we can not key tab on license info and
                ' check it again when form closing. It will bring us
                ' endless circle.
                Return False
            Else
                mfLicenseInfoDirty = False
            End If
        End If

        ' This code is for ALL other tabs.
        Dim fRefreshFolderList As Boolean
        ' If root folder of capture session is changed then update RecentFolder combo
        If cboRootFolder.Items.Count > 0 Then
            ' RefreshFolderList always inserts at position 1, so mRecentFolders(1) is the most
            ' recent root folder. The registry list is rewritten only when
            ' Utils.DidFileNamesPointToSameFile does not match the combo text to that entry.
            fRefreshFolderList = Not Utils.DidFileNamesPointToSameFile(cboRootFolder.Text, _
                      mRecentFolders(1).ToString)
        Else
            ' With no remembered folders there is nothing to compare against, so the current text
            ' is always pushed into the list; RefreshFolderList does nothing for an empty text.
            fRefreshFolderList = True
        End If
        If fRefreshFolderList = True Then RefreshFolderList()

        ' The user options are written to OptionsFile on every successful save, whether or not a
        ' user-level control changed.
        AppSettings.Options.Save(AppSettings.OptionsFile)
        ' IsNot compares references, so when both names hold the same object only OptionsFile is
        ' written and ProjectOptionsFile is left alone.
        If AppSettings.Options IsNot AppSettings.ProjectOptions Then
            AppSettings.ProjectOptions.Save(AppSettings.ProjectOptionsFile)
        End If

        ' Extra texts live in the XSL file, not in the options, so that file is written only when
        ' a list edit raised mfExtraTextsDirty.
        If mfExtraTextsDirty = True Then
            SaveExtraTexts()
            mfExtraTextsDirty = False
        End If

        ' mfDirty is cleared only after every part has been written; an exception from any of the
        ' saves above leaves it set.
        mfDirty = False

        Return True

    End Function

    ' Called from controls Changed and Click event procedures
    ' to set Dirty flags and enable OK button.
    Private Sub DataChanged(Optional ByVal ExtraTextsChanged As Boolean = False, _
        Optional ByVal LicenseInfoChanged As Boolean = False)
        ' Changes raised while the form is still being filled from the settings are ignored, so
        ' loading values into the controls neither marks the form dirty nor enables OK.
        If mfFormIsLoaded Then
            cmdOk.Enabled = True
            mfDirty = True
            ' A flag once raised stays raised until SaveOptions has written its part.
            mfExtraTextsDirty = mfExtraTextsDirty Or ExtraTextsChanged
            mfLicenseInfoDirty = mfLicenseInfoDirty Or LicenseInfoChanged
        End If
    End Sub

#End Region

#Region "Root Folder"
    ''' <summary>
    ''' Loads up to ten recent root folders from HKCU\Software\Help Generator\ plus AppProduct. It
    ''' reads Dir1, Dir2 and so on until the first missing or empty value and appends those not
    ''' already in mRecentFolders after the existing entries. It then refills cboRootFolder from the
    ''' whole collection. For example Dir1 = C:\A\, Dir2 = C:\B\ and an empty Dir3 give two items,
    ''' and Dir4 is never read.
    ''' </summary>
    Private Sub RecentFoldersList()
        Dim Indx As Integer
        Dim appFolder As String
        Dim regkey As RegistryKey
        appFolder = "Help Generator\" & AppSettings.AppProduct
        regkey = Registry.CurrentUser.OpenSubKey("Software\" & appFolder, True)

        ' The key is created under HKCU\SOFTWARE and then reopened for writing, because
        ' CreateSubKey's result is closed at once.
        If IsNothing(regkey) Then
            ' create application subkey if not exist
            Dim regSoftwareKey As RegistryKey
            regSoftwareKey = Registry.CurrentUser.OpenSubKey("SOFTWARE", True)
            regSoftwareKey.CreateSubKey(appFolder).Close()
            regSoftwareKey.Close()
            regkey = Registry.CurrentUser.OpenSubKey("Software\" & appFolder, True)
        End If
        If IsNothing(regkey) = False Then
            Dim recentDir As String = ""
            Indx = 1
            Do
                ' GetValue's default of an empty string makes a missing value end the loop in the
                ' same way as an empty one.
                recentDir = CStr(regkey.GetValue("Dir" & Indx.ToString, ""))
                If Len(recentDir) > 0 Then
                    If Not mRecentFolders.Contains(recentDir) Then
                        ' Add item unless it is already there
                        ' Folder path is key and value, no sort order
                        ' See mRecentFolders is ordered collection where
                        ' folder name is key and value at the same time.
                        mRecentFolders.Add(recentDir, recentDir)
                    End If
                Else
                    Exit Do
                End If
                Indx += 1
            Loop Until Indx > 10

            regkey.Close()

            ' The combo is rebuilt in collection order, so combo item 0 is mRecentFolders(1).
            Me.cboRootFolder.Items.Clear()
            For Indx = 1 To mRecentFolders.Count
                cboRootFolder.Items.Add(mRecentFolders(Indx).ToString)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Moves the folder shown in cboRootFolder to the top of mRecentFolders and writes the first
    ''' ten entries back as Dir1 to Dir10 under HKCU\Software\ plus AppCompany\AppProduct. An empty
    ''' text changes nothing. For example, with C:\A\ and C:\B\ listed and C:\B\ chosen, the
    ''' collection becomes C:\B\, C:\A\, and Dir3 to Dir10 are written as empty strings.
    ''' </summary>
    Private Sub RefreshFolderList()

        Dim Indx As Integer
        Dim appCompany As String
        Dim appFolder As String
        Dim regkey As RegistryKey
        Dim recentDir As String
        Dim Dir As String

        ' Current selection gets to the top of the list 
        ' if not in the list already
        recentDir = cboRootFolder.Text
        appCompany = AppSettings.AppCompany
        appFolder = appCompany & "\" & AppSettings.AppProduct

        If Len(recentDir) > 0 Then

            ' Remove item collection to make it appended on top
            If mRecentFolders.Contains(recentDir) Then
                ' Removing the old entry first keeps the key unique, because adding a second item
                ' under an existing key fails. It also moves the folder to the top instead of
                ' leaving two entries.
                mRecentFolders.Remove(recentDir)
            End If

            ' Folder path is key and value, sort order is 1 
            ' because new item goes to the top
            mRecentFolders.Add(recentDir, _
               recentDir, 1)

            regkey = Registry.CurrentUser.OpenSubKey("Software\" & _
               appFolder, True)
            If IsNothing(regkey) Then
                ' create application subkey if not exist
                Dim regSoftwareKey As RegistryKey
                regSoftwareKey = Registry.CurrentUser.OpenSubKey("SOFTWARE", True)
                regSoftwareKey.CreateSubKey(appFolder).Close()
                regSoftwareKey.Close()
                regkey = Registry.CurrentUser.OpenSubKey("Software\" & appFolder, True)
            End If
            If IsNothing(regkey) = False Then

                recentDir = ""
                Dir = ""
                ' All ten slots are written each time. Slots past the collection's count are
                ' blanked, so a reader that stops at the first empty value never picks up stale
                ' folders from an earlier, longer list. Entries beyond the tenth are not stored.
                For Indx = 1 To 10
                    If Indx > mRecentFolders.Count Then
                        Dir = ""
                    Else
                        Dir = mRecentFolders(Indx).ToString
                    End If
                    regkey.SetValue("Dir" & Indx.ToString, Dir)
                Next Indx

                regkey.Close()
            End If
        End If
    End Sub
    Private Sub Help_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        OpenHelp()

    End Sub
    ''' <summary>
    ''' Lets the user pick the root folder. The dialog opens on the current folder when it exists,
    ''' otherwise on My Documents. The chosen path always gets a trailing backslash, so C:\Docs
    ''' becomes C:\Docs\.
    ''' </summary>
    Private Sub cmdBrowseFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseFolder.Click

        ' Show dialog to user to select startup folder

        Dim oInitialFolder As String
        Dim oFolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog

        If Len(cboRootFolder.Text) > 0 And _
            System.IO.Directory.Exists(cboRootFolder.Text) Then
            oInitialFolder = cboRootFolder.Text
        Else
            oInitialFolder = ""
        End If

        oFolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        oFolderBrowserDialog.Description = "Select a folder:"
        oFolderBrowserDialog.ShowNewFolderButton = False
        oFolderBrowserDialog.RootFolder = System.Environment.SpecialFolder.Desktop
        If Len(oInitialFolder) > 0 Then
            oFolderBrowserDialog.SelectedPath = oInitialFolder
        Else
            oFolderBrowserDialog.SelectedPath = Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
        End If

        ' Cancelling the dialog, or an OK with an empty path just below, leaves the root folder
        ' untouched.
        If oFolderBrowserDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            Exit Sub
        Else
            oInitialFolder = oFolderBrowserDialog.SelectedPath
        End If

        If Len(oInitialFolder) = 0 Then
            Exit Sub
        Else
            If Mid(oInitialFolder, Len(oInitialFolder), 1) <> "\" Then
                oInitialFolder = oInitialFolder & "\"
            End If
        End If

        ' CompareMethod.Text ignores case, so picking C:\DOCS\ while C:\Docs\ is shown counts as
        ' no change, and the text keeps its old spelling.
        If StrComp(cboRootFolder.Text, oInitialFolder, CompareMethod.Text) <> 0 Then
            DataChanged()
            cboRootFolder.Text = oInitialFolder
        End If

    End Sub

    ''' <summary>
    ''' Reports whether a key combination is free system-wide by registering it on this form's
    ''' window under id 100 and, on success, releasing it at once. The Keys modifier flags are
    ''' turned into the Win32 values below. Any other modifier value, including none, leaves
    ''' allModifiers at 0, so the bare key is tested.
    ''' </summary>
    Private Function TestHotkey(ByVal Hotkey As System.Windows.Forms.Keys, _
        ByVal HotkeyModifiers As System.Windows.Forms.Keys) As Boolean
        Dim hotkeyFree As Boolean = False
        Dim allModifiers As Integer
        ' Win32 modifier flags: 1 = Alt, 2 = Control, 4 = Shift
        Select Case HotkeyModifiers
            Case Keys.Alt
                allModifiers = 1
            Case Keys.Control
                allModifiers = 2
            Case Keys.Shift
                allModifiers = 4
            ' Combined modifiers are the sums of the single flags, e.g. Control Or Alt gives 2 + 1
            ' = 3.
            Case Keys.Control Or Keys.Alt
                allModifiers = 3
            Case Keys.Shift Or Keys.Alt
                allModifiers = 5
            Case Keys.Shift Or Keys.Control
                allModifiers = 6
            Case Keys.Shift Or Keys.Control Or Keys.Alt
                allModifiers = 7
        End Select

        ' call api function to register hot key
        Dim hotkeyRegResult As Boolean = User32.RegisterHotkey(Me.Handle, 100, allModifiers, Hotkey)
        ' if the hot key could be registered, it is not in use already
        If hotkeyRegResult = True Then
            hotkeyFree = True
            'unregister hot key
            User32.UnregisterHotkey(CInt(Me.Handle), 100)
        End If

        Return hotkeyFree
    End Function

    ''' <summary>
    ''' Rejects a Generate Document hotkey that has the same text as any of the other three hotkey
    ''' controls, or that the system will not register. It shows the combination and clears the
    ''' control. A cleared control has Hotkey None, so a later TextChanged for it skips the checks.
    ''' The three handlers below follow the same steps for their own control.
    ''' </summary>
    Private Sub hkcHotkeyGenerateDocument_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hkcHotkeyGenerateDocument.TextChanged
        Dim hotkeyInfo As String
        If mfFormIsLoaded Then
            DataChanged()

            If hkcHotkeyGenerateDocument.Hotkey <> System.Windows.Forms.Keys.None Then

                ' Or evaluates every operand, so TestHotkey registers and releases the key even
                ' when a text match has already decided the result.
                If hkcHotkeyGenerateDocument.Text = hkcHotkeyCaptureImage.Text _
                    Or hkcHotkeyGenerateDocument.Text = hkcHotkeyDragDropCapturedItems.Text _
                    Or hkcHotkeyGenerateDocument.Text = hkcHotkeyImageToClipboard.Text _
                    Or Me.TestHotkey(hkcHotkeyGenerateDocument.Hotkey, hkcHotkeyGenerateDocument.HotkeyModifiers) = False Then

                    ' That hot key is already specified or reserved by OS 
                    ' show error message if any
                    hotkeyInfo = ""
                    ' The message is built from the enum names, so Control with F10 reads
                    ' Control+F10.
                    If hkcHotkeyGenerateDocument.HotkeyModifiers <> System.Windows.Forms.Keys.None Then
                        hotkeyInfo = hkcHotkeyGenerateDocument.HotkeyModifiers.ToString & "+"
                    End If
                    If hkcHotkeyGenerateDocument.Hotkey <> System.Windows.Forms.Keys.None Then
                        hotkeyInfo &= hkcHotkeyGenerateDocument.Hotkey.ToString
                    End If

                    MessageBox.Show("Hot key combination " & hotkeyInfo & _
                                " is already in use or is reserved by the operating system", _
                                AppSettings.AppTitle, _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    hkcHotkeyGenerateDocument.Hotkey = System.Windows.Forms.Keys.None
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same checks as the Generate Document handler, here for the Capture Image control against the
    ''' other three.
    ''' </summary>
    Private Sub hkcHotkeyCaptureImage_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hkcHotkeyCaptureImage.TextChanged
        Dim hotkeyInfo As String
        If mfFormIsLoaded Then
            DataChanged()

            If hkcHotkeyCaptureImage.Hotkey <> System.Windows.Forms.Keys.None Then

                If hkcHotkeyCaptureImage.Text = hkcHotkeyDragDropCapturedItems.Text _
                    Or hkcHotkeyCaptureImage.Text = hkcHotkeyGenerateDocument.Text _
                    Or hkcHotkeyCaptureImage.Text = hkcHotkeyImageToClipboard.Text _
                    Or Me.TestHotkey(hkcHotkeyCaptureImage.Hotkey, hkcHotkeyCaptureImage.HotkeyModifiers) = False Then

                    ' That hot key is already specified or reserved by OS 
                    ' show error message if any
                    hotkeyInfo = ""
                    If hkcHotkeyCaptureImage.HotkeyModifiers <> System.Windows.Forms.Keys.None Then
                        hotkeyInfo = hkcHotkeyCaptureImage.HotkeyModifiers.ToString & "+"
                    End If
                    If hkcHotkeyCaptureImage.Hotkey <> System.Windows.Forms.Keys.None Then
                        hotkeyInfo &= hkcHotkeyCaptureImage.Hotkey.ToString
                    End If

                    MessageBox.Show("Hot key combination " & hotkeyInfo & _
                                " is already in use or is reserved by the operating system", _
                                AppSettings.AppTitle, _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    hkcHotkeyCaptureImage.Hotkey = System.Windows.Forms.Keys.None
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same checks as the Generate Document handler, here for the Drag Drop control against the
    ''' other three.
    ''' </summary>
    Private Sub hkcHotkeyDragDropCapturedItems_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hkcHotkeyDragDropCapturedItems.TextChanged
        Dim hotkeyInfo As String
        If mfFormIsLoaded Then
            DataChanged()

            If hkcHotkeyDragDropCapturedItems.Hotkey <> System.Windows.Forms.Keys.None Then

                If hkcHotkeyDragDropCapturedItems.Text = hkcHotkeyCaptureImage.Text _
                    Or hkcHotkeyDragDropCapturedItems.Text = hkcHotkeyGenerateDocument.Text _
                    Or hkcHotkeyDragDropCapturedItems.Text = hkcHotkeyImageToClipboard.Text _
                    Or Me.TestHotkey(hkcHotkeyDragDropCapturedItems.Hotkey, hkcHotkeyDragDropCapturedItems.HotkeyModifiers) = False Then

                    ' That hot key is already specified or reserved by OS 
                    ' show error message if any
                    hotkeyInfo = ""
                    If hkcHotkeyDragDropCapturedItems.HotkeyModifiers <> System.Windows.Forms.Keys.None Then
                        hotkeyInfo = hkcHotkeyDragDropCapturedItems.HotkeyModifiers.ToString & "+"
                    End If
                    If hkcHotkeyDragDropCapturedItems.Hotkey <> System.Windows.Forms.Keys.None Then
                        hotkeyInfo &= hkcHotkeyDragDropCapturedItems.Hotkey.ToString
                    End If

                    MessageBox.Show("Hot key combination " & hotkeyInfo & _
                                " is already in use or is reserved by the operating system", _
                                AppSettings.AppTitle, _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    hkcHotkeyDragDropCapturedItems.Hotkey = System.Windows.Forms.Keys.None
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same checks as the Generate Document handler, here for the Image To Clipboard control
    ''' against the other three.
    ''' </summary>
    Private Sub hkcHotkeyImageToClipboard_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hkcHotkeyImageToClipboard.TextChanged
        Dim hotkeyInfo As String
        If mfFormIsLoaded Then
            DataChanged()

            If hkcHotkeyImageToClipboard.Hotkey <> System.Windows.Forms.Keys.None Then

                If hkcHotkeyImageToClipboard.Text = hkcHotkeyCaptureImage.Text _
                    Or hkcHotkeyImageToClipboard.Text = hkcHotkeyDragDropCapturedItems.Text _
                    Or hkcHotkeyImageToClipboard.Text = hkcHotkeyGenerateDocument.Text _
                    Or Me.TestHotkey(hkcHotkeyImageToClipboard.Hotkey, hkcHotkeyImageToClipboard.HotkeyModifiers) = False Then

                    ' That hot key is already specified or reserved by OS 
                    ' show error message if any
                    hotkeyInfo = ""
                    If hkcHotkeyImageToClipboard.HotkeyModifiers <> System.Windows.Forms.Keys.None Then
                        hotkeyInfo = hkcHotkeyImageToClipboard.HotkeyModifiers.ToString & "+"
                    End If
                    If hkcHotkeyImageToClipboard.Hotkey <> System.Windows.Forms.Keys.None Then
                        hotkeyInfo &= hkcHotkeyImageToClipboard.Hotkey.ToString
                    End If

                    MessageBox.Show("Hot key combination " & hotkeyInfo & _
                                " is already in use or is reserved by the operating system", _
                                AppSettings.AppTitle, _
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    hkcHotkeyImageToClipboard.Hotkey = System.Windows.Forms.Keys.None
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Unlike the capture fields, the size fields are not compared with the stored setting, so any
    ''' edit marks the form dirty, even one that restores the loaded value.
    ''' </summary>
    Private Sub txtMaxHeight_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxHeight.TextChanged
        If mfFormIsLoaded Then
            DataChanged()
        End If
    End Sub

    Private Sub txtMaxWidth_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxWidth.TextChanged
        If mfFormIsLoaded Then
            DataChanged()
        End If
    End Sub

    Private Sub txtResize_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtResize.TextChanged
        If mfFormIsLoaded Then
            DataChanged()
        End If
    End Sub

#End Region

#Region "Help"
    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        OpenHelp()
    End Sub

    ''' <summary>
    ''' F1 opens help only when no modifier is held, and Escape closes the dialog as Cancel. Both
    ''' rely on KeyPreview, which txtListItemEdit_VisibleChanged turns off during an extra text
    ''' edit.
    ''' </summary>
    Private Sub frmOptions_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.F1 AndAlso e.Alt = False AndAlso _
             e.Control = False AndAlso e.Shift = False Then
            OpenHelp()
        ElseIf e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    Private Sub OpenHelp()
        Dim strPathHelp As String
        strPathHelp = Path.Combine(AppSettings.AppPath, "helpcapture.chm")
        Dim helpFile As String = "file://" & strPathHelp
        Help.ShowHelp(Me, helpFile, CNetHelpProvider.GetHelpKeyword(Me))
    End Sub

#End Region

#Region "Image Editor"
    Private Sub chkImage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If mfFormIsLoaded Then DataChanged()
    End Sub
    ''' <summary>
    ''' Lets the user pick the HTML editor program. The dialog starts in the folder of the current
    ''' path with its file name preselected, or in AppPath when that folder does not exist.
    ''' Accepting sets txtTextEditor.Text, whose TextChanged then marks the form dirty; cancelling
    ''' changes nothing.
    ''' </summary>
    Private Sub cmdFindTextEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFindTextEditor.Click

        ' Show dialog to user to select HTML editor

        Dim oFilePath As String
        Dim oInitialFolder As String
        Dim oInitialFileName As String
        Dim oOpenFileDialog As System.Windows.Forms.OpenFileDialog

        oFilePath = txtTextEditor.Text
        oInitialFileName = ""
        oInitialFolder = ""
        If Len(oFilePath) > 0 Then
            oInitialFolder = Path.GetDirectoryName(oFilePath)
            oInitialFileName = Path.GetFileName(oFilePath)
        End If

        oOpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        With oOpenFileDialog
            .Title = "Find HTML Editor"

            ' Directory.Exists returns False for an empty string, so an empty editor path also
            ' falls back to AppPath.
            If System.IO.Directory.Exists(oInitialFolder) Then
                .InitialDirectory = oInitialFolder
            Else
                .InitialDirectory = AppSettings.AppPath
            End If
            .Filter = "Exe file (*.exe)|*.exe"
            .FileName = oInitialFileName
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                txtTextEditor.Text = .FileName
            End If
        End With

    End Sub
    Private Sub txtTextEditor_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTextEditor.TextChanged
        If Me.mfFormIsLoaded Then
            DataChanged()
        End If
    End Sub

    ''' <summary>
    ''' Same steps as the HTML editor browse, here filling txtImageEditor.
    ''' </summary>
    Private Sub cmdFindImageEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFindImageEditor.Click

        ' Show dialog to user to select image editor

        Dim oFilePath As String
        Dim oInitialFolder As String
        Dim oInitialFileName As String
        Dim oOpenFileDialog As System.Windows.Forms.OpenFileDialog

        oFilePath = txtImageEditor.Text
        oInitialFileName = ""
        oInitialFolder = ""
        If Len(oFilePath) > 0 Then
            oInitialFolder = Path.GetDirectoryName(oFilePath)
            oInitialFileName = Path.GetFileName(oFilePath)
        End If

        oOpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        With oOpenFileDialog
            .Title = "Find Image Editor"

            If System.IO.Directory.Exists(oInitialFolder) Then
                .InitialDirectory = oInitialFolder
            Else
                .InitialDirectory = AppSettings.AppPath
            End If
            .Filter = "Exe file (*.exe)|*.exe"
            .FileName = oInitialFileName
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                txtImageEditor.Text = .FileName
            End If
        End With

    End Sub

    Private Sub txtImageEditor_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImageEditor.TextChanged
        If Me.mfFormIsLoaded Then
            DataChanged()
        End If

    End Sub

#End Region

#Region "License"
    ''' <summary>
    ''' License edits pass LicenseInfoChanged, so SaveOptions runs SetLicenseInfo before saving
    ''' anything else; the empty first argument leaves ExtraTextsChanged False.
    ''' </summary>
    Private Sub txtLicensedTo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLicensedTo.TextChanged
        If mfFormIsLoaded = True Then DataChanged(, True)
    End Sub
    Private Sub txtLicenseCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLicenseCode.TextChanged
        If mfFormIsLoaded = True Then DataChanged(, True)
    End Sub

#End Region

#Region "Capture"
    ''' <summary>
    ''' The root folder is a user setting, so it is compared with Options, not ProjectOptions.
    ''' Typing the old value back does not clear a change already recorded.
    ''' </summary>
    Private Sub cboRootFolder_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRootFolder.TextChanged
        If mfFormIsLoaded Then
            If cboRootFolder.Text <> AppSettings.Options.GeneralConfig.RootFolder Then DataChanged()
        End If
    End Sub
    ''' <summary>
    ''' The storing fields are compared with ProjectOptions, the settings SaveOptions writes to
    ''' ProjectOptionsFile when it is a separate object.
    ''' </summary>
    Private Sub txtDirToSaveImages_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDirToSaveImages.TextChanged
        If mfFormIsLoaded Then
            If txtDirToSaveImages.Text <> AppSettings.ProjectOptions.StoringConfig.ImageFolder Then DataChanged()
        End If
    End Sub
    ''' <summary>
    ''' Typing marks the form dirty only once the text equals one of the list items, such as png. A
    ''' partial entry such as pn is left for the Validating handler to reject.
    ''' </summary>
    Private Sub cboImageFormat_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboImageFormat.TextChanged
        Dim foundEntry As Boolean
        Dim Indx As Integer

        If mfFormIsLoaded Then
            If cboImageFormat.Text <> AppSettings.ProjectOptions.StoringConfig.ImageFormat Then
                ' To inhibit property cancel is occur if name is not in the list.
                ' Setting value to property through code bypass Canceling on validating event.
                ' Let's validate it here to be sure that it is correct.
                foundEntry = False
                For Indx = 0 To cboImageFormat.Items.Count - 1
                    If cboImageFormat.Text = cboImageFormat.Items(Indx).ToString Then
                        foundEntry = True
                        Exit For
                    End If
                Next
                If foundEntry = True Then DataChanged()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Keeps focus in the combo through e.Cancel, and warns, until its text matches a list item. A
    ''' valid format that differs from the stored one marks the form dirty.
    ''' </summary>
    Private Sub cboImageFormat_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboImageFormat.Validating
        Dim Indx As Integer
        Dim foundEntry As Boolean
        If mfFormIsLoaded Then
            foundEntry = False
            For Indx = 0 To cboImageFormat.Items.Count - 1
                If cboImageFormat.Text = cboImageFormat.Items(Indx).ToString Then
                    foundEntry = True
                    Exit For
                End If
            Next
            e.Cancel = Not foundEntry
            If e.Cancel = True Then
                MsgBox("Please select image format from dropdown list", MsgBoxStyle.Critical)
            ElseIf cboImageFormat.Text <> AppSettings.ProjectOptions.StoringConfig.ImageFormat Then
                DataChanged()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Validated follows only a Validating pass that did not cancel, so the text here is always one
    ''' of the listed formats.
    ''' </summary>
    Private Sub cboImageFormat_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboImageFormat.Validated
        If mfFormIsLoaded Then
            If cboImageFormat.Text <> AppSettings.ProjectOptions.StoringConfig.ImageFormat Then DataChanged()
        End If
    End Sub
    Private Sub txtDirToSaveTexts_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDirToSaveTexts.TextChanged
        If mfFormIsLoaded Then
            If txtDirToSaveTexts.Text <> AppSettings.ProjectOptions.StoringConfig.TextFolder Then DataChanged()
        End If
    End Sub
    Private Sub cboDefaultFileName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDefaultFileName.TextChanged
        If mfFormIsLoaded Then
            If cboDefaultFileName.Text <> AppSettings.ProjectOptions.StoringConfig.DefaultFileName Then DataChanged()
        End If
    End Sub

    Private Sub chkAutomaticName_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutomaticName.CheckedChanged
        If mfFormIsLoaded Then
            If Me.chkAutomaticName.Checked <> AppSettings.ProjectOptions.StoringConfig.AutomaticNameEnabled Then DataChanged()
        End If
    End Sub

#End Region

#Region "Form"
    ''' <summary>
    ''' Keeps the tool strip in step with the tabs: all page buttons are cleared and the one for the
    ''' selected index, 0 to 5, is checked. Any other index leaves none checked.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        UncheckToolStripButtons()
        Select Case TabControl1.SelectedIndex
            Case 0
                tsbCaptureActions.CheckState = CheckState.Checked
            Case 1
                tsbStoring.CheckState = CheckState.Checked
            Case 2
                tsbEditor.CheckState = CheckState.Checked
            Case 3
                tsbHtmlOutput.CheckState = CheckState.Checked
            Case 4
                tsbLicense.CheckState = CheckState.Checked
            Case 5
                tsbAbout.CheckState = CheckState.Checked
        End Select


    End Sub

#End Region

#Region "Capture Actions ListView Editing"

    ''' <summary>
    ''' Escape is recorded on KeyDown, before KeyUp hides the box. The Leave and LostFocus handlers
    ''' that run as it hides then see TextBoxEscape and do not copy the text into the item.
    ''' </summary>
    Private Sub txtListItemEdit_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtListItemEdit.KeyDown
        If e.KeyCode = Keys.Escape Then
            TextBoxEscape = True
        End If
    End Sub
    Private Sub txtListItemEdit_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtListItemEdit.KeyUp
        ' Enter only hides the box; the text is committed by the Leave and LostFocus handlers as
        ' the box loses focus.
        If e.KeyCode = Keys.Enter Then
            txtListItemEdit.Visible = False
        ElseIf e.KeyCode = Keys.Escape Then
            ' Escape restores the item's own text before hiding, then clears the flag so the next
            ' edit commits normally.
            txtListItemEdit.Text = lvItem.Text
            txtListItemEdit.Visible = False
            TextBoxEscape = False
        End If
    End Sub
    ''' <summary>
    ''' Commits the edited text unless Escape is pending. lvItem can be Nothing here, so it is
    ''' checked before use.
    ''' </summary>
    Private Sub txtListItemEdit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtListItemEdit.Leave
        If TextBoxEscape = False Then
            If IsNothing(lvItem) = False Then
                lvItem.Text = txtListItemEdit.Text
            End If
            txtListItemEdit.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' A drop onto the list counts as an extra texts change. DataChanged itself ignores it while
    ''' the form is not yet loaded.
    ''' </summary>
    Private Sub ExtraTextsListView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ExtraTextsListView.DragDrop
        DataChanged(True)
    End Sub

    ''' <summary>
    ''' The loaded test keeps check states set before the form is loaded from counting as changes.
    ''' </summary>
    Private Sub ExtraTextsListView_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ExtraTextsListView.ItemCheck
        If mfFormIsLoaded Then DataChanged(True)
    End Sub
    ''' <summary>
    ''' F2 edits the first selected item; lvItem is set first because ExtraTextEdit works only on
    ''' lvItem.
    ''' </summary>
    Private Sub ExtraTextsListView_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ExtraTextsListView.KeyUp
        If e.KeyCode = Keys.F2 AndAlso ExtraTextsListView.SelectedItems.Count > 0 Then
            lvItem = ExtraTextsListView.SelectedItems(0)
            ExtraTextEdit()
        End If
    End Sub
    ''' <summary>
    ''' An item whose text is empty or only spaces after the edit is removed, which is how an added
    ''' item that was never filled in disappears again.
    ''' </summary>
    Private Sub txtListItemEdit_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtListItemEdit.LostFocus
        If TextBoxEscape = False Then
            lvItem.Text = txtListItemEdit.Text
            txtListItemEdit.Visible = False
            If Trim$(lvItem.Text).Length = 0 Then
                lvItem.Remove()
            End If
        End If
    End Sub

#End Region

#Region "Capture Actions ListView Context Menu"
    ''' <summary>
    ''' Adds an empty, unchecked item at the end of the list and opens the editor on it. If it is
    ''' left blank, the LostFocus handler removes it.
    ''' </summary>
    Private Sub ExtraTextAdd()
        Dim newItem As New ListViewItem("")
        ExtraTextsListView.Items.Add(newItem)
        lvItem = newItem
        ExtraTextEdit()
    End Sub
    ''' <summary>
    ''' Lays txtListItemEdit over lvItem's text and focuses it. Item bounds are relative to the list
    ''' view, so adding its Left and Top moves them into the list view's parent's coordinates. The
    ''' 25-pixel shift keeps the checkbox uncovered: an item at (0, 17, 200, 17) in a list at (10,
    ''' 40) gives the box (35, 58, 175, 17). Opening the editor marks the extra texts dirty even if
    ''' nothing is typed.
    ''' </summary>
    Private Sub ExtraTextEdit()
        If lvItem IsNot Nothing Then
            ' Place edit box over the item text, right of the checkbox
            Dim itemBounds As Rectangle = lvItem.Bounds
            itemBounds.X += 25
            itemBounds.Width -= 25
            itemBounds.Y += 1
            itemBounds.Y += ExtraTextsListView.Top
            itemBounds.X += ExtraTextsListView.Left
            With txtListItemEdit
                .Bounds = itemBounds
                .Text = lvItem.Text
                ' The caret goes to the end of the text instead of selecting it, so typing appends
                ' to the existing text.
                .SelectionStart = Len(.Text)
                .Visible = True
                .BringToFront()
                .Focus()
            End With
            DataChanged(True)
        End If
    End Sub
    ''' <summary>
    ''' Deletes lvItem, the item under the pointer at the last right click, only after a Yes. No is
    ''' the default button, so pressing Enter keeps the item.
    ''' </summary>
    Private Sub ExtraTextDelete()
        Dim answer As DialogResult
        answer = MessageBox.Show("Do you want to delete selected Extra Text?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If answer = Windows.Forms.DialogResult.Yes Then
            lvItem.Remove()
            lvItem = Nothing
            DataChanged(True)
        End If
    End Sub
    ''' <summary>
    ''' While the box is shown the form's KeyPreview is off, so Escape and F1 reach the box alone
    ''' and frmOptions_KeyUp cannot close the dialog during an edit.
    ''' </summary>
    Private Sub txtListItemEdit_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtListItemEdit.VisibleChanged
        If txtListItemEdit.Visible = True Then
            tsbtnExtraTextEdit.ToolTipText = "Save Extra Text"
            Me.KeyPreview = False
        Else
            tsbtnExtraTextEdit.ToolTipText = "Edit selected Extra Text"
            Me.KeyPreview = True
        End If
    End Sub

#End Region

#Region "ListView"
    ''' <summary>
    ''' A right click sets lvItem to the item under the pointer, or Nothing over empty space. Edit
    ''' and Delete are enabled in the context menu only when there is an item.
    ''' </summary>
    Private Sub ExtraTextsListView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ExtraTextsListView.MouseDown
        If e.Button = MouseButtons.Right Then
            lvItem = ExtraTextsListView.GetItemAt(e.X, e.Y)
            ExtraTextsMenuStrip.Items.Item("ExtraTextMenuItemEdit").Enabled = IsNothing(lvItem) = False
            ExtraTextsMenuStrip.Items.Item("ExtraTextMenuItemDelete").Enabled = IsNothing(lvItem) = False
        End If
    End Sub

#End Region

#Region "Capture Actions Context Menu"
    Private Sub ExtraTextMenuItemAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExtraTextMenuItemAdd.Click
        ExtraTextAdd()
    End Sub
    Private Sub ExtraTextMenuItemDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExtraTextMenuItemDelete.Click
        ExtraTextDelete()
    End Sub
    Private Sub ExtraTextMenuItemEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExtraTextMenuItemEdit.Click
        ExtraTextEdit()
    End Sub
    Private Sub CaptureParametersMenuStrip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        CaptureParametersMenuItem1.Click, CaptureParametersMenuItem2.Click, _
        CaptureParametersMenuItem3.Click, CaptureParametersMenuItem4.Click, _
        CaptureParametersMenuItem5.Click, CaptureParametersMenuItem6.Click, _
        CaptureParametersMenuItem7.Click
        ' Each parameter menu item pastes its own caption into the edit box at the caret,
        ' replacing any selected text.
        txtListItemEdit.Paste(CType(sender, ToolStripItem).Text)
    End Sub

#End Region

#Region "Extra Texts Storing"

    ''' <summary>
    ''' Rewrites capture2tree.xsl in the application data folder. The text between the begin and end
    ''' extra nodes markers is replaced by one Node element per list item, in list order. Each line
    ''' is prefixed with the indent GetIndent returns for the file's content.
    ''' </summary>
    Private Sub SaveExtraTexts()
        Dim sFileContent As String
        Dim sNewFileContent As String
        Dim sExtraString As String = ""
        Dim sExtraStringAll As New StringBuilder
        Dim sXslTransformFile As String = Path.Combine(AppSettings.AppDataFolder(), "capture2tree.xsl")

        sFileContent = Utils.GetFileContents(sXslTransformFile, "")

        Dim strIndent As String = GetIndent(sFileContent)

        'Generate new block
        Dim strCondFrom As String
        Dim strCondTo As String

        ' Each list item becomes one Node element in list order. The text is HTML-encoded so
        ' quotes, < and & cannot break the attribute. For example, Press "OK" becomes Text="Press
        ' &quot;OK&quot;".
        For Each extraTextItem As ListViewItem In ExtraTextsListView.Items
            sExtraString = "<Node Text=""{0}"" Nodetype=""{1}"" Include=""{2}""/>"
            sExtraString = sExtraString.Replace("{0}", HttpUtility.HtmlEncode(extraTextItem.Text))
            ' Nodetype is the joined names of the {@...} placeholders in the text, and is empty
            ' when there are none.
            sExtraString = sExtraString.Replace("{1}", GetNodetype(extraTextItem.Text))
            If extraTextItem.Checked = True Then
                sExtraString = sExtraString.Replace("{2}", "true")
            Else
                sExtraString = sExtraString.Replace("{2}", "false")
            End If

            ' Only these four placeholders bring the xsl:if wrapper, and it then tests every
            ' {@...} name in the text. A wrapped node appears only when all of them are non-empty
            ' strings. For example Click {@Value} gives test="string(@Value)" around its Node,
            ' while plain text is always emitted.
            If Regex.IsMatch(extraTextItem.Text, "{@Value}|{@DefaultAction}|{@KeyboardShortcut}|{@Description}") = True Then
                strCondFrom = "<xsl:if test=""{0}"">"
                strCondTo = "</xsl:if>"
                strCondFrom = strCondFrom.Replace("{0}", GetXslIfTest(extraTextItem.Text))
                sExtraStringAll.AppendLine(strIndent & strCondFrom)
                sExtraStringAll.AppendLine(strIndent & sExtraString)
                sExtraStringAll.AppendLine(strIndent & strCondTo)
            Else
                sExtraStringAll.AppendLine(strIndent & sExtraString)
            End If
        Next

        ' Singleline lets .*? run across line breaks, and being lazy it stops at the first end
        ' marker. If the markers are missing, nothing matches and the file is written back
        ' unchanged.
        Dim sRegexRplPattern As String = "(<!--begin extra nodes -->).*?(<!--end extra nodes -->)"
        Dim strBuilder As New StringBuilder

        strBuilder.Append("<!--begin extra nodes -->")
        strBuilder.AppendLine()
        strBuilder.Append(sExtraStringAll.ToString)
        ' Both markers are written again, so the next save finds the section. Only the matched
        ' text is replaced, so the begin marker keeps whatever indent precedes it in the file.
        strBuilder.Append(strIndent & "<!--end extra nodes -->")
        ' Replace user-defined parameters section with generated data block; "$" is doubled so
        ' that the replacement takes an extra text's "$1" as text, not as a group.
        sNewFileContent = Regex.Replace(sFileContent, _
                                        sRegexRplPattern, _
                                        strBuilder.ToString.Replace("$", "$$"), _
                                        RegexOptions.Singleline)

        Utils.SaveTextToFile(sNewFileContent, _
                            sXslTransformFile, "")

    End Sub

    Private Function GetNodetype(ByVal ExtraString As String) As String
        Dim sRegexPattern As String = "(?<={@).*?(?=})"
        Dim sXslParamName As String
        GetNodetype = ""
        For Each objMatch As Match In Regex.Matches(ExtraString, sRegexPattern)
            sXslParamName = objMatch.ToString
            GetNodetype &= sXslParamName
        Next

    End Function
    Private Function GetXslIfTest(ByVal ExtraString As String) As String
        Dim sRegexPattern As String = "(?<={)@.*?(?=})"
        Dim sXslParamName As String
        Dim ifTestBuilder As New StringBuilder
        For Each objMatch As Match In Regex.Matches(ExtraString, sRegexPattern)
            sXslParamName = objMatch.ToString
            If ifTestBuilder.Length = 0 Then
                ifTestBuilder.Append("string(" & sXslParamName & ")")
            Else
                ifTestBuilder.Append(" and string(" & sXslParamName & ")")
            End If
        Next

        Return ifTestBuilder.ToString
    End Function
#End Region

End Class
