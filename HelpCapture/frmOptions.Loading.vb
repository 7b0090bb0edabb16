' Loads and edits application and project options in a modal dialog whose pages are switched from
' a toolbar rather than from tab headers. Load fills the format and file-name lists.
' LoadCurrentOptions then reloads the cached options, fills in defaults and binds controls
' directly to the config objects; LoadProjectOptions rebinds the project-specific ones and
' GetLicenseInfo shows any valid license. SetExtraTexts builds a checklist from element attributes
' in an XSL file in the app data folder. Edits reach the cache as they are typed, so closing
' without an OK result drops AppSettings.Options and ProjectOptions, and OK closes only when
' SaveOptions succeeds.
Imports ConfigManager
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Xml

Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

    Public WithEvents lblTextEditor As System.Windows.Forms.Label
    Public WithEvents cmdFindTextEditor As System.Windows.Forms.Button
    Public WithEvents lblImageEditor As System.Windows.Forms.Label
    Public WithEvents cmdFindImageEditor As System.Windows.Forms.Button

    Friend WithEvents CNetHelpProvider As System.Windows.Forms.HelpProvider

#Region "Events"
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Dim success As Boolean
        success = SaveOptions()
        ' DialogResult closes a modal form, so it is set, and Close called, only when SaveOptions
        ' reports success.
        If success Then Me.DialogResult = Windows.Forms.DialogResult.OK
        If success Then Me.Close()
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' A Cancel result makes frmOptions_FormClosed discard the cached options, throwing away
        ' every edit the bindings already wrote into them.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub frmOptions_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' The bindings write every edit straight into the cached options; unless OK saved them,
        ' the cache is dropped so the next read reloads the saved files.
        If Me.DialogResult <> Windows.Forms.DialogResult.OK Then
            AppSettings.Options = Nothing
            AppSettings.ProjectOptions = Nothing
        End If
    End Sub
    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim iOldTop As Integer
        Dim r As RectangleF = New RectangleF(tpCaptureActions.Left, _
                                           tpCaptureActions.Top, _
                                           tpCaptureActions.Width, _
                                           tpCaptureActions.Height)
        ' Clipping the tab control to the rectangle of one page hides the tab header strip, so the
        ' toolbar buttons below become the only way to change pages.
        TabControl1.Region = New Region(r)
        Me.LabelProductName.Text = My.Application.Info.ProductName & " " & String.Format("v.{0}", My.Application.Info.Version.ToString)
        Me.LinkLabelWebsite.Text = "http://www.vendor.example/helpcapture.htm"
        Me.LabelCopyright.Text = My.Application.Info.Copyright

        ' mfFormIsLoaded stays False until the last line of Load. LoadProjectOptions clears it too
        ' while it rebinds, then restores it only if it was True on entry.
        mfFormIsLoaded = False
        Me.cmdOk.Enabled = False
        mfDirty = False
        mfExtraTextsDirty = False
        mfLicenseInfoDirty = False
        RecentFoldersList()

        With Me.cboImageFormat
            .Items.Clear()
            ' The lists are filled before LoadCurrentOptions binds their Text, so the bound values
            ' arrive with their items already present.
            .Items.AddRange(Options.ImageFormats)
        End With
        With Me.cboDefaultFileName
            .Items.Clear()
            .Items.AddRange(Options.DefaultFileNames)
        End With

        LoadCurrentOptions()

        'place TableLayoutPanel1 below the toolbar
        iOldTop = TableLayoutPanel1.Top
        ' Moves the panel to 8 pixels under the toolbar and grows the form by the same shift. For
        ' example, with the button at Y=0, height 39 and an old top of 20, the new top is 47 and
        ' the form grows by 27.
        TableLayoutPanel1.Top = tsbAbout.Bounds.Y + tsbAbout.Height + 8
        Me.Height = Me.Height + (TableLayoutPanel1.Top - iOldTop)

        SetExtraTexts()
        Me.ExtraTextsToolStrip.Visible = True

        mfFormIsLoaded = True
    End Sub
    Private Sub SetExtraTexts()
        Dim f As String
        Dim contents As String
        Dim c As String
        Dim childNodes As XmlNodeList
        Dim fragmentDoc As XmlDocument
        Dim rootNode As XmlNode

        Dim nI As Integer
        Dim li As ListViewItem

        With Me.ExtraTextsListView
            .View = View.Details
            .FullRowSelect = True
            .CheckBoxes = True
            ' removes the column header bar
            .HeaderStyle = ColumnHeaderStyle.None
            .MultiSelect = False
            .HideSelection = False
        End With

        ' A missing or unreadable file gives an empty string, since "" is passed as the fallback
        ' to GetFileContents.
        f = Path.Combine(AppSettings.AppDataFolder(), "capture2tree.xsl")
        contents = Utils.GetFileContents(f, "")

        ' name or content of resource item
        c = GetContent(contents)

        ' add root node to fragment (fragment in c)
        fragmentDoc = New XmlDocument()
        ' The extracted fragment may hold several sibling elements, so it is wrapped in one root
        ' to form a loadable document; LoadXml throws if the result is not well-formed.
        fragmentDoc.LoadXml("<root>" & c & "</root>")

        rootNode = fragmentDoc.DocumentElement

        ' select the nodes on the next level
        childNodes = rootNode.SelectSingleNode("//root").ChildNodes

        If childNodes.Count > 0 Then

            ' Each child that has a Text attribute becomes one list item, and children without it
            ' are skipped. Nodetype goes into Tag, and Include checks the item only when it equals
            ' "true" ignoring case. For example, "TRUE" checks the item, while "yes" or a missing
            ' Include leaves it unchecked.
            For nI = 0 To childNodes.Count - 1
                If IsNothing(childNodes.Item(nI).Attributes("Text")) = False Then
                    li = New ListViewItem(childNodes.Item(nI).Attributes("Text").Value)
                    If IsNothing(childNodes.Item(nI).Attributes("Nodetype")) = False Then
                        li.Tag = childNodes.Item(nI).Attributes("Nodetype").Value
                    End If
                    If IsNothing(childNodes.Item(nI).Attributes("Include")) = False Then
                        li.Checked = (String.Compare(childNodes.Item(nI).Attributes("Include").Value, "true", True) = 0)
                    End If

                    Me.ExtraTextsListView.Items.Add(li)
                End If

            Next
        End If

        ' autosize column width
        Me.ExtraTextsListView.Columns.Add(1)
        ' Only one column is added, and with the header hidden its caption is never seen; its
        ' width is set to the list width less 5 so it spans almost the whole row.
        Me.ExtraTextsListView.Columns(0).Width = Me.ExtraTextsListView.Width - 5


        ' kick the listview into gear
        TabControl1.SelectedTab = TabControl1.TabPages("tpHtmlOutput")
        ' Switching away and back leaves the capture actions page selected when the form opens.
        TabControl1.SelectedTab = TabControl1.TabPages("tpCaptureActions")
    End Sub
    Private Sub UncheckToolStripButtons()
        Dim obj As Object
        ' only one button can be checked
        For Each obj In Me.ToolStrip1.Items
            ' Only ToolStripButton items have CheckState set, through a late-bound call;
            ' separators and other item types are left alone.
            If (TypeOf (obj) Is ToolStripButton) Then
                obj.CheckState = CheckState.Unchecked
            End If
        Next
    End Sub
    Private Sub tsbCaptureActions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCaptureActions.Click
        ' These handlers replace the clipped tab headers, each selecting its page directly.
        TabControl1.SelectTab(tpCaptureActions)
    End Sub
    ''' <summary>
    ''' A click on the storing page itself also reselects that page.
    ''' </summary>
    Private Sub tsbStoring_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbStoring.Click, tpStoringFiles.Click
        TabControl1.SelectTab(tpStoringFiles)
    End Sub
    Private Sub tsbEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbEditor.Click
        TabControl1.SelectTab(tpEditor)
    End Sub
    Private Sub tsbHtmlOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbHtmlOutput.Click
        TabControl1.SelectTab(tpHtmlOutput)
    End Sub
    Private Sub tsbLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLicense.Click
        TabControl1.SelectTab(tpLicense)
    End Sub
    Private Sub tsbAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAbout.Click
        TabControl1.SelectTab(tpAbout)
    End Sub

    Private Sub LinkLabelWebsite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkLabelWebsite.Click
        ' The label text is passed to the shell, which opens it with the default handler for that
        ' kind of address.
        System.Diagnostics.Process.Start(LinkLabelWebsite.Text)
    End Sub
    Private Sub LinkLabelLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkLabelLicense.Click
        System.Diagnostics.Process.Start(LinkLabelLicense.Text)
    End Sub

    Private Sub LoadCurrentOptions()

        ' refresh options settings
        AppSettings.Options = Nothing
        ' Clearing Options first makes the next read load it again, so SetDefaultValues and the
        ' bindings work on freshly read values.
        SetDefaultValues()

        ' An empty data member binds to the config object itself. The True argument enables
        ' formatting, and OnPropertyChanged writes each keystroke into the cached object, which is
        ' why FormClosed must discard it on cancel.
        Dim mySource As New BindingSource(AppSettings.Options.HotkeysConfig, vbNullString)
        Me.hkcHotkeyCaptureImage.DataBindings.Add("Text", mySource, "CaptureImage", True, DataSourceUpdateMode.OnPropertyChanged)
        Me.hkcHotkeyGenerateDocument.DataBindings.Add("Text", mySource, "GenerateDocument", True, DataSourceUpdateMode.OnPropertyChanged)
        Me.hkcHotkeyDragDropCapturedItems.DataBindings.Add("Text", mySource, "DragDropCapturedItems", True, DataSourceUpdateMode.OnPropertyChanged)
        hkcHotkeyImageToClipboard.DataBindings.Add("Text", mySource, "ImageToClipboard", True, DataSourceUpdateMode.OnPropertyChanged)

        mySource = New BindingSource(AppSettings.Options.EditorsConfig, vbNullString)
        txtImageEditor.DataBindings.Add("Text", mySource, "ImageEditor", True, DataSourceUpdateMode.OnPropertyChanged)
        txtTextEditor.DataBindings.Add("Text", mySource, "HTMLEditor", True, DataSourceUpdateMode.OnPropertyChanged)

        mySource = New BindingSource(AppSettings.Options.GeneralConfig, vbNullString)
        cboRootFolder.DataBindings.Add("Text", mySource, "RootFolder", True, DataSourceUpdateMode.OnPropertyChanged)
        txtHtmlTemplate.DataBindings.Add("Text", mySource, "HtmlTemplate", True, DataSourceUpdateMode.OnPropertyChanged)

        ' these options will be bonded to UI in LoadProjectOptions
        ' 1. AppSettings.ProjectOptions.ImageSizeConfig.MaximumHeight
        ' 2. AppSettings.ProjectOptions.ImageSizeConfig.MaximumWidth
        ' 3. AppSettings.ProjectOptions.ImageSizeConfig.Resize

        ' 4. AppSettings.ProjectOptions.StoringConfig.ImageFolder
        ' 5. AppSettings.ProjectOptions.StoringConfig.ImageFormat
        ' 6. AppSettings.ProjectOptions.StoringConfig.DefaultFileName
        ' 7. AppSettings.ProjectOptions.StoringConfig.AutomaticNameEnabled
        ' 8. AppSettings.ProjectOptions.StoringConfig.TextFolder

        LoadProjectOptions()
        ' This follows the bindings because LoadProjectOptions may remove the root folder binding
        ' set just above.
        GetLicenseInfo()
    End Sub
    Private Sub LoadProjectOptions()
        Dim bResetLoadedState As Boolean

        bResetLoadedState = False
        ' refresh options settings
        AppSettings.ProjectOptions = Nothing
        ' During Load the flag is already False, so it stays False here and Load sets it at its
        ' end.
        If mfFormIsLoaded = True Then
            mfFormIsLoaded = False
            bResetLoadedState = True
        End If

        ' automatic RootFolder match options file name
        If AppSettings.OptionsFile <> AppSettings.ProjectOptionsFile Then
            cboRootFolder.DataBindings.Clear()
            cboRootFolder.Text = AppSettings.RootFolder
            cboRootFolder.Enabled = False
            cmdBrowseFolder.Enabled = False
        End If

        Dim mySource As New BindingSource(AppSettings.ProjectOptions.ImageSizeConfig, vbNullString)
        ' Each control's bindings are cleared before adding, because binding the same property
        ' twice throws; this lets the method run again and rebind to the freshly loaded project
        ' options.
        txtMaxHeight.DataBindings.Clear()
        txtMaxHeight.DataBindings.Add("Text", mySource, "MaximumHeight", True, DataSourceUpdateMode.OnPropertyChanged)
        txtMaxWidth.DataBindings.Clear()
        txtMaxWidth.DataBindings.Add("Text", mySource, "MaximumWidth", True, DataSourceUpdateMode.OnPropertyChanged)
        txtResize.DataBindings.Clear()
        txtResize.DataBindings.Add("Text", mySource, "Resize", True, DataSourceUpdateMode.OnPropertyChanged)

        mySource = New BindingSource(AppSettings.ProjectOptions.StoringConfig, vbNullString)
        txtDirToSaveImages.DataBindings.Clear()
        txtDirToSaveImages.DataBindings.Add("Text", mySource, "ImageFolder", True, DataSourceUpdateMode.OnPropertyChanged)
        cboImageFormat.DataBindings.Clear()
        ' The image format is written back only when the combo validates, typically on leaving it,
        ' rather than on every change like the other fields.
        cboImageFormat.DataBindings.Add("Text", mySource, "ImageFormat", True, DataSourceUpdateMode.OnValidation)
        cboDefaultFileName.DataBindings.Clear()
        cboDefaultFileName.DataBindings.Add("Text", mySource, "DefaultFileName", True, DataSourceUpdateMode.OnPropertyChanged)
        chkAutomaticName.DataBindings.Clear()
        chkAutomaticName.DataBindings.Add("Checked", mySource, "AutomaticNameEnabled", True, DataSourceUpdateMode.OnPropertyChanged)
        txtDirToSaveTexts.DataBindings.Clear()
        txtDirToSaveTexts.DataBindings.Add("Text", mySource, "TextFolder", True, DataSourceUpdateMode.OnPropertyChanged)

        ' set window title
        Me.Text = "Options " & Path.GetFileNameWithoutExtension(AppSettings.ProjectOptionsFile)

        If bResetLoadedState = True Then
            mfFormIsLoaded = True
        End If
    End Sub
    Private Sub SetDefaultValues()
        ' RootFolder and HtmlTemplate must not be Nothing, because Length is read directly. An
        ' empty root folder becomes a BrireRen folder under My Documents.
        Dim sAux As String = AppSettings.Options.GeneralConfig.RootFolder
        If sAux.Length = 0 Then
            AppSettings.Options.GeneralConfig.RootFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "BrireRen\")
        End If
        sAux = AppSettings.Options.GeneralConfig.HtmlTemplate
        ' An empty template falls back to AppSettings.DefaultHtmlTemplate only if that file
        ' exists, otherwise it stays empty. A set template whose file is gone is cleared to empty.
        If sAux.Length = 0 Then
            sAux = AppSettings.DefaultHtmlTemplate
            If File.Exists(sAux) Then
                AppSettings.Options.GeneralConfig.HtmlTemplate = sAux
            End If

        ElseIf Not File.Exists(sAux) Then
            AppSettings.Options.GeneralConfig.HtmlTemplate = String.Empty
        End If
    End Sub
    Private Sub GetLicenseInfo()
        Dim li As hgLicense.License

        li = New hgLicense.License()
        li.LicenseFile = AppSettings.LicenseFile
        li.Program = AppSettings.AppProduct

        ' The code boxes are filled only for a valid license; otherwise they keep whatever text
        ' they already have.
        If li.IsLicensed() = True Then
            Me.txtLicenseCode.Text = li.LicenseCode
            Me.txtLicensedTo.Text = li.LicensedTo
        End If
    End Sub
    Private Function SetLicenseInfo() As Boolean
        Dim li As hgLicense.License

        li = New hgLicense.License()
        li.LicenseFile = AppSettings.LicenseFile
        li.Program = AppSettings.AppProduct

        ' The typed name and code are applied first, then checked. An invalid result shows the
        ' license object's ErrorString and returns False, and the caller can use that to keep the
        ' dialog open.
        li.SetLicense(Me.txtLicensedTo.Text, Me.txtLicenseCode.Text)
        If li.IsLicensed() = False Then
            MessageBox.Show("You don’t have a valid license - " & li.ErrorString, AppSettings.AppProduct, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        Return True
    End Function
#End Region

End Class
