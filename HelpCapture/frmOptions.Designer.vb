Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents tsbCaptureActions As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbStoring As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbEditor As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLicense As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbAbout As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpCaptureActions As System.Windows.Forms.TabPage
    Friend WithEvents tpStoringFiles As System.Windows.Forms.TabPage
    Friend WithEvents tpEditor As System.Windows.Forms.TabPage
    Friend WithEvents tpLicense As System.Windows.Forms.TabPage
    Friend WithEvents tpAbout As System.Windows.Forms.TabPage
    Friend WithEvents gbxResize As System.Windows.Forms.GroupBox
    Friend WithEvents txtResize As System.Windows.Forms.TextBox
    Friend WithEvents lblResize As System.Windows.Forms.Label
    Friend WithEvents txtMaxWidth As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxHeight As System.Windows.Forms.TextBox
    Friend WithEvents lblMaxWidth As System.Windows.Forms.Label
    Friend WithEvents lblMaxHeight As System.Windows.Forms.Label
    Friend WithEvents gbxLicense As System.Windows.Forms.GroupBox
    Public WithEvents lblLicenseCode As System.Windows.Forms.Label
    Friend WithEvents txtLicenseCode As System.Windows.Forms.TextBox
    Public WithEvents lblLicensedTo As System.Windows.Forms.Label
    Friend WithEvents txtLicensedTo As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelCopyright As System.Windows.Forms.Label
    Friend WithEvents LabelProductName As System.Windows.Forms.Label
    Friend WithEvents LinkLabelWebsite As System.Windows.Forms.LinkLabel
    Public WithEvents lblRootFolder As System.Windows.Forms.Label
    Public WithEvents cboRootFolder As System.Windows.Forms.ComboBox
    Public WithEvents cmdBrowseFolder As System.Windows.Forms.Button
    Friend WithEvents gbxStoringImages As System.Windows.Forms.GroupBox
    Public WithEvents cboImageFormat As System.Windows.Forms.ComboBox
    Public WithEvents txtDirToSaveImages As System.Windows.Forms.TextBox
    Public WithEvents lblImageFormat As System.Windows.Forms.Label
    Public WithEvents lblDirToSaveImages As System.Windows.Forms.Label
    Friend WithEvents gbxStoringTexts As System.Windows.Forms.GroupBox
    Public WithEvents txtDirToSaveTexts As System.Windows.Forms.TextBox
    Public WithEvents lblDirToSaveTexts As System.Windows.Forms.Label
    Public WithEvents cboDefaultFileName As System.Windows.Forms.ComboBox
    Public WithEvents lblDefaultFileName As System.Windows.Forms.Label
    Friend WithEvents chkDescription As System.Windows.Forms.CheckBox
    Public WithEvents chkAutomaticName As System.Windows.Forms.CheckBox
    Friend WithEvents gbxHotkeys As System.Windows.Forms.GroupBox
    Friend WithEvents hkcHotkeyCaptureImage As HelpCapture.HotkeyControl
    Friend WithEvents lblHotkeyCaptureImage As System.Windows.Forms.Label
    Friend WithEvents hkcHotkeyDragDropCapturedItems As HelpCapture.HotkeyControl
    Friend WithEvents lblHotkeyDragDropCapturedItems As System.Windows.Forms.Label
    Friend WithEvents hkcHotkeyGenerateDocument As HelpCapture.HotkeyControl
    Friend WithEvents lblHotkeyGenerateDocument As System.Windows.Forms.Label
    Friend WithEvents tsbHtmlOutput As System.Windows.Forms.ToolStripButton
    Friend WithEvents tpHtmlOutput As System.Windows.Forms.TabPage
    Public WithEvents txtHtmlTemplate As System.Windows.Forms.TextBox
    Public WithEvents lblSelectStylesheet As System.Windows.Forms.Label
    Public WithEvents cmdSelectHtmlTemplate As System.Windows.Forms.Button
    Friend WithEvents gbxIncludeExtraTexts As System.Windows.Forms.GroupBox
    Friend WithEvents ExtraTextsMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ExtraTextMenuItemAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExtraTextsListView As HelpCapture.CustomListView
    Friend WithEvents txtListItemEdit As System.Windows.Forms.TextBox
    Friend WithEvents ExtraTextMenuItemEdit As System.Windows.Forms.ToolStripMenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CNetHelpProvider = New System.Windows.Forms.HelpProvider()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbCaptureActions = New System.Windows.Forms.ToolStripButton()
        Me.tsbStoring = New System.Windows.Forms.ToolStripButton()
        Me.tsbEditor = New System.Windows.Forms.ToolStripButton()
        Me.tsbHtmlOutput = New System.Windows.Forms.ToolStripButton()
        Me.tsbLicense = New System.Windows.Forms.ToolStripButton()
        Me.tsbAbout = New System.Windows.Forms.ToolStripButton()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpCaptureActions = New System.Windows.Forms.TabPage()
        Me.LabelInfoHotkeys = New System.Windows.Forms.Label()
        Me.gbxHotkeys = New System.Windows.Forms.GroupBox()
        Me.lblHotkeyGenerateDocument = New System.Windows.Forms.Label()
        Me.hkcHotkeyGenerateDocument = New HelpCapture.HotkeyControl()
        Me.lblHotkeyDragDropCapturedItems = New System.Windows.Forms.Label()
        Me.hkcHotkeyDragDropCapturedItems = New HelpCapture.HotkeyControl()
        Me.lblHotkeyCaptureImage = New System.Windows.Forms.Label()
        Me.hkcHotkeyCaptureImage = New HelpCapture.HotkeyControl()
        Me.lblHotkeyImageToClipboard = New System.Windows.Forms.Label()
        Me.hkcHotkeyImageToClipboard = New HelpCapture.HotkeyControl()
        Me.tpStoringFiles = New System.Windows.Forms.TabPage()
        Me.LabelInfoRootFolder = New System.Windows.Forms.Label()
        Me.lblRootFolder = New System.Windows.Forms.Label()
        Me.cboRootFolder = New System.Windows.Forms.ComboBox()
        Me.cmdBrowseFolder = New System.Windows.Forms.Button()
        Me.gbxStoringImages = New System.Windows.Forms.GroupBox()
        Me.lblDirToSaveImages = New System.Windows.Forms.Label()
        Me.txtDirToSaveImages = New System.Windows.Forms.TextBox()
        Me.lblImageFormat = New System.Windows.Forms.Label()
        Me.cboImageFormat = New System.Windows.Forms.ComboBox()
        Me.lblDefaultFileName = New System.Windows.Forms.Label()
        Me.cboDefaultFileName = New System.Windows.Forms.ComboBox()
        Me.chkAutomaticName = New System.Windows.Forms.CheckBox()
        Me.gbxStoringTexts = New System.Windows.Forms.GroupBox()
        Me.lblDirToSaveTexts = New System.Windows.Forms.Label()
        Me.txtDirToSaveTexts = New System.Windows.Forms.TextBox()
        Me.gbxResize = New System.Windows.Forms.GroupBox()
        Me.lblResize = New System.Windows.Forms.Label()
        Me.txtResize = New System.Windows.Forms.TextBox()
        Me.LabelInfoResize = New System.Windows.Forms.Label()
        Me.lblMaxWidth = New System.Windows.Forms.Label()
        Me.txtMaxWidth = New System.Windows.Forms.TextBox()
        Me.lblMaxHeight = New System.Windows.Forms.Label()
        Me.txtMaxHeight = New System.Windows.Forms.TextBox()
        Me.tpEditor = New System.Windows.Forms.TabPage()
        Me.LabelInfoEditor = New System.Windows.Forms.Label()
        Me.lblImageEditor = New System.Windows.Forms.Label()
        Me.txtImageEditor = New System.Windows.Forms.TextBox()
        Me.cmdFindImageEditor = New System.Windows.Forms.Button()
        Me.lblTextEditor = New System.Windows.Forms.Label()
        Me.txtTextEditor = New System.Windows.Forms.TextBox()
        Me.cmdFindTextEditor = New System.Windows.Forms.Button()
        Me.tpHtmlOutput = New System.Windows.Forms.TabPage()
        Me.LabelInfoStylesheet = New System.Windows.Forms.Label()
        Me.lblSelectStylesheet = New System.Windows.Forms.Label()
        Me.txtHtmlTemplate = New System.Windows.Forms.TextBox()
        Me.cmdSelectHtmlTemplate = New System.Windows.Forms.Button()
        Me.gbxIncludeExtraTexts = New System.Windows.Forms.GroupBox()
        Me.ExtraTextsToolStrip = New System.Windows.Forms.ToolStrip()
        Me.tsbtnExtraTextAdd = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnExtraTextEdit = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnExtraTextDelete = New System.Windows.Forms.ToolStripButton()
        Me.ExtraTextsListView = New HelpCapture.CustomListView()
        Me.ExtraTextsMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ExtraTextMenuItemAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExtraTextMenuItemEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExtraTextMenuItemDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtListItemEdit = New System.Windows.Forms.TextBox()
        Me.CaptureParametersMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CaptureParametersMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CaptureParametersMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CaptureParametersMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CaptureParametersMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CaptureParametersMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CaptureParametersMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CaptureParametersMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LabelInfoExtraTexts = New System.Windows.Forms.Label()
        Me.tpLicense = New System.Windows.Forms.TabPage()
        Me.LabelInfoLicense = New System.Windows.Forms.Label()
        Me.gbxLicense = New System.Windows.Forms.GroupBox()
        Me.lblLicensedTo = New System.Windows.Forms.Label()
        Me.txtLicensedTo = New System.Windows.Forms.TextBox()
        Me.lblLicenseCode = New System.Windows.Forms.Label()
        Me.txtLicenseCode = New System.Windows.Forms.TextBox()
        Me.LabelInfoBuyLicense = New System.Windows.Forms.Label()
        Me.LinkLabelLicense = New System.Windows.Forms.LinkLabel()
        Me.tpAbout = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.LabelProductName = New System.Windows.Forms.Label()
        Me.LabelCopyright = New System.Windows.Forms.Label()
        Me.LinkLabelWebsite = New System.Windows.Forms.LinkLabel()
        Me.cmdSelect = New System.Windows.Forms.Button()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.ToolStrip1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tpCaptureActions.SuspendLayout()
        Me.gbxHotkeys.SuspendLayout()
        Me.tpStoringFiles.SuspendLayout()
        Me.gbxStoringImages.SuspendLayout()
        Me.gbxStoringTexts.SuspendLayout()
        Me.gbxResize.SuspendLayout()
        Me.tpEditor.SuspendLayout()
        Me.tpHtmlOutput.SuspendLayout()
        Me.gbxIncludeExtraTexts.SuspendLayout()
        Me.ExtraTextsToolStrip.SuspendLayout()
        Me.ExtraTextsMenuStrip.SuspendLayout()
        Me.CaptureParametersMenuStrip.SuspendLayout()
        Me.tpLicense.SuspendLayout()
        Me.gbxLicense.SuspendLayout()
        Me.tpAbout.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbCaptureActions, Me.tsbStoring, Me.tsbEditor, Me.tsbHtmlOutput, Me.tsbLicense, Me.tsbAbout})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(520, 25)
        Me.ToolStrip1.TabIndex = 0
        '
        'tsbCaptureActions
        '
        Me.tsbCaptureActions.Checked = True
        Me.tsbCaptureActions.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsbCaptureActions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbCaptureActions.Name = "tsbCaptureActions"
        Me.tsbCaptureActions.Text = "Capture Actions"
        '
        'tsbStoring
        '
        Me.tsbStoring.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbStoring.Name = "tsbStoring"
        Me.tsbStoring.Text = "Storing Files"
        '
        'tsbEditor
        '
        Me.tsbEditor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbEditor.Name = "tsbEditor"
        Me.tsbEditor.Text = "Editor"
        '
        'tsbHtmlOutput
        '
        Me.tsbHtmlOutput.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbHtmlOutput.Name = "tsbHtmlOutput"
        Me.tsbHtmlOutput.Text = "HTML Output"
        '
        'tsbLicense
        '
        Me.tsbLicense.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbLicense.Name = "tsbLicense"
        Me.tsbLicense.Text = "License"
        '
        'tsbAbout
        '
        Me.tsbAbout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbAbout.Name = "tsbAbout"
        Me.tsbAbout.Text = "About"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 84.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 84.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 84.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TabControl1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdSelect, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdOk, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdCancel, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdHelp, 3, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(6, 31)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(508, 432)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'TabControl1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.TabControl1, 4)
        Me.TabControl1.Controls.Add(Me.tpCaptureActions)
        Me.TabControl1.Controls.Add(Me.tpStoringFiles)
        Me.TabControl1.Controls.Add(Me.tpEditor)
        Me.TabControl1.Controls.Add(Me.tpHtmlOutput)
        Me.TabControl1.Controls.Add(Me.tpLicense)
        Me.TabControl1.Controls.Add(Me.tpAbout)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(3, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(502, 392)
        Me.TabControl1.TabIndex = 0
        '
        'tpCaptureActions
        '
        Me.tpCaptureActions.Controls.Add(Me.LabelInfoHotkeys)
        Me.tpCaptureActions.Controls.Add(Me.gbxHotkeys)
        Me.tpCaptureActions.Location = New System.Drawing.Point(4, 22)
        Me.tpCaptureActions.Name = "tpCaptureActions"
        Me.tpCaptureActions.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCaptureActions.Size = New System.Drawing.Size(494, 366)
        Me.tpCaptureActions.TabIndex = 0
        Me.tpCaptureActions.Text = "Capture Actions"
        Me.tpCaptureActions.UseVisualStyleBackColor = True
        '
        'LabelInfoHotkeys
        '
        Me.LabelInfoHotkeys.Location = New System.Drawing.Point(8, 8)
        Me.LabelInfoHotkeys.Name = "LabelInfoHotkeys"
        Me.LabelInfoHotkeys.Size = New System.Drawing.Size(476, 32)
        Me.LabelInfoHotkeys.TabIndex = 0
        Me.LabelInfoHotkeys.Text = "Click into a box and press the key combination that starts the action. Backspace or Delete clears it."
        '
        'gbxHotkeys
        '
        Me.gbxHotkeys.Controls.Add(Me.lblHotkeyGenerateDocument)
        Me.gbxHotkeys.Controls.Add(Me.hkcHotkeyGenerateDocument)
        Me.gbxHotkeys.Controls.Add(Me.lblHotkeyDragDropCapturedItems)
        Me.gbxHotkeys.Controls.Add(Me.hkcHotkeyDragDropCapturedItems)
        Me.gbxHotkeys.Controls.Add(Me.lblHotkeyCaptureImage)
        Me.gbxHotkeys.Controls.Add(Me.hkcHotkeyCaptureImage)
        Me.gbxHotkeys.Controls.Add(Me.lblHotkeyImageToClipboard)
        Me.gbxHotkeys.Controls.Add(Me.hkcHotkeyImageToClipboard)
        Me.gbxHotkeys.Location = New System.Drawing.Point(8, 44)
        Me.gbxHotkeys.Name = "gbxHotkeys"
        Me.gbxHotkeys.Size = New System.Drawing.Size(476, 148)
        Me.gbxHotkeys.TabIndex = 1
        Me.gbxHotkeys.TabStop = False
        Me.gbxHotkeys.Text = "Hotkeys"
        '
        'lblHotkeyGenerateDocument
        '
        Me.lblHotkeyGenerateDocument.Location = New System.Drawing.Point(12, 27)
        Me.lblHotkeyGenerateDocument.Name = "lblHotkeyGenerateDocument"
        Me.lblHotkeyGenerateDocument.Size = New System.Drawing.Size(180, 20)
        Me.lblHotkeyGenerateDocument.TabIndex = 0
        Me.lblHotkeyGenerateDocument.Text = "Generate document:"
        '
        'hkcHotkeyGenerateDocument
        '
        Me.hkcHotkeyGenerateDocument.Location = New System.Drawing.Point(200, 24)
        Me.hkcHotkeyGenerateDocument.Name = "hkcHotkeyGenerateDocument"
        Me.hkcHotkeyGenerateDocument.Size = New System.Drawing.Size(200, 20)
        Me.hkcHotkeyGenerateDocument.TabIndex = 1
        '
        'lblHotkeyDragDropCapturedItems
        '
        Me.lblHotkeyDragDropCapturedItems.Location = New System.Drawing.Point(12, 57)
        Me.lblHotkeyDragDropCapturedItems.Name = "lblHotkeyDragDropCapturedItems"
        Me.lblHotkeyDragDropCapturedItems.Size = New System.Drawing.Size(180, 20)
        Me.lblHotkeyDragDropCapturedItems.TabIndex = 2
        Me.lblHotkeyDragDropCapturedItems.Text = "Drag drop captured items:"
        '
        'hkcHotkeyDragDropCapturedItems
        '
        Me.hkcHotkeyDragDropCapturedItems.Location = New System.Drawing.Point(200, 54)
        Me.hkcHotkeyDragDropCapturedItems.Name = "hkcHotkeyDragDropCapturedItems"
        Me.hkcHotkeyDragDropCapturedItems.Size = New System.Drawing.Size(200, 20)
        Me.hkcHotkeyDragDropCapturedItems.TabIndex = 3
        '
        'lblHotkeyCaptureImage
        '
        Me.lblHotkeyCaptureImage.Location = New System.Drawing.Point(12, 87)
        Me.lblHotkeyCaptureImage.Name = "lblHotkeyCaptureImage"
        Me.lblHotkeyCaptureImage.Size = New System.Drawing.Size(180, 20)
        Me.lblHotkeyCaptureImage.TabIndex = 4
        Me.lblHotkeyCaptureImage.Text = "Capture image:"
        '
        'hkcHotkeyCaptureImage
        '
        Me.hkcHotkeyCaptureImage.Location = New System.Drawing.Point(200, 84)
        Me.hkcHotkeyCaptureImage.Name = "hkcHotkeyCaptureImage"
        Me.hkcHotkeyCaptureImage.Size = New System.Drawing.Size(200, 20)
        Me.hkcHotkeyCaptureImage.TabIndex = 5
        '
        'lblHotkeyImageToClipboard
        '
        Me.lblHotkeyImageToClipboard.Location = New System.Drawing.Point(12, 117)
        Me.lblHotkeyImageToClipboard.Name = "lblHotkeyImageToClipboard"
        Me.lblHotkeyImageToClipboard.Size = New System.Drawing.Size(180, 20)
        Me.lblHotkeyImageToClipboard.TabIndex = 6
        Me.lblHotkeyImageToClipboard.Text = "Image to clipboard:"
        '
        'hkcHotkeyImageToClipboard
        '
        Me.hkcHotkeyImageToClipboard.Location = New System.Drawing.Point(200, 114)
        Me.hkcHotkeyImageToClipboard.Name = "hkcHotkeyImageToClipboard"
        Me.hkcHotkeyImageToClipboard.Size = New System.Drawing.Size(200, 20)
        Me.hkcHotkeyImageToClipboard.TabIndex = 7
        '
        'tpStoringFiles
        '
        Me.tpStoringFiles.Controls.Add(Me.LabelInfoRootFolder)
        Me.tpStoringFiles.Controls.Add(Me.lblRootFolder)
        Me.tpStoringFiles.Controls.Add(Me.cboRootFolder)
        Me.tpStoringFiles.Controls.Add(Me.cmdBrowseFolder)
        Me.tpStoringFiles.Controls.Add(Me.gbxStoringImages)
        Me.tpStoringFiles.Controls.Add(Me.gbxStoringTexts)
        Me.tpStoringFiles.Controls.Add(Me.gbxResize)
        Me.tpStoringFiles.Location = New System.Drawing.Point(4, 22)
        Me.tpStoringFiles.Name = "tpStoringFiles"
        Me.tpStoringFiles.Padding = New System.Windows.Forms.Padding(3)
        Me.tpStoringFiles.Size = New System.Drawing.Size(494, 366)
        Me.tpStoringFiles.TabIndex = 1
        Me.tpStoringFiles.Text = "Storing Files"
        Me.tpStoringFiles.UseVisualStyleBackColor = True
        '
        'LabelInfoRootFolder
        '
        Me.LabelInfoRootFolder.Location = New System.Drawing.Point(8, 6)
        Me.LabelInfoRootFolder.Name = "LabelInfoRootFolder"
        Me.LabelInfoRootFolder.Size = New System.Drawing.Size(476, 28)
        Me.LabelInfoRootFolder.TabIndex = 0
        Me.LabelInfoRootFolder.Text = "Captures are stored under the root folder; the image and text folders are relative to it."
        '
        'lblRootFolder
        '
        Me.lblRootFolder.Location = New System.Drawing.Point(8, 40)
        Me.lblRootFolder.Name = "lblRootFolder"
        Me.lblRootFolder.Size = New System.Drawing.Size(110, 20)
        Me.lblRootFolder.TabIndex = 1
        Me.lblRootFolder.Text = "Root folder:"
        '
        'cboRootFolder
        '
        Me.cboRootFolder.Location = New System.Drawing.Point(126, 37)
        Me.cboRootFolder.Name = "cboRootFolder"
        Me.cboRootFolder.Size = New System.Drawing.Size(320, 21)
        Me.cboRootFolder.TabIndex = 2
        '
        'cmdBrowseFolder
        '
        Me.cmdBrowseFolder.Location = New System.Drawing.Point(452, 36)
        Me.cmdBrowseFolder.Name = "cmdBrowseFolder"
        Me.cmdBrowseFolder.Size = New System.Drawing.Size(32, 23)
        Me.cmdBrowseFolder.TabIndex = 3
        Me.cmdBrowseFolder.Text = "..."
        Me.ToolTip1.SetToolTip(Me.cmdBrowseFolder, "Browse for the root folder")
        '
        'gbxStoringImages
        '
        Me.gbxStoringImages.Controls.Add(Me.lblDirToSaveImages)
        Me.gbxStoringImages.Controls.Add(Me.txtDirToSaveImages)
        Me.gbxStoringImages.Controls.Add(Me.lblImageFormat)
        Me.gbxStoringImages.Controls.Add(Me.cboImageFormat)
        Me.gbxStoringImages.Controls.Add(Me.lblDefaultFileName)
        Me.gbxStoringImages.Controls.Add(Me.cboDefaultFileName)
        Me.gbxStoringImages.Controls.Add(Me.chkAutomaticName)
        Me.gbxStoringImages.Location = New System.Drawing.Point(8, 66)
        Me.gbxStoringImages.Name = "gbxStoringImages"
        Me.gbxStoringImages.Size = New System.Drawing.Size(476, 110)
        Me.gbxStoringImages.TabIndex = 4
        Me.gbxStoringImages.TabStop = False
        Me.gbxStoringImages.Text = "Images"
        '
        'lblDirToSaveImages
        '
        Me.lblDirToSaveImages.Location = New System.Drawing.Point(10, 24)
        Me.lblDirToSaveImages.Name = "lblDirToSaveImages"
        Me.lblDirToSaveImages.Size = New System.Drawing.Size(106, 20)
        Me.lblDirToSaveImages.TabIndex = 0
        Me.lblDirToSaveImages.Text = "Image folder:"
        '
        'txtDirToSaveImages
        '
        Me.txtDirToSaveImages.Location = New System.Drawing.Point(118, 21)
        Me.txtDirToSaveImages.Name = "txtDirToSaveImages"
        Me.txtDirToSaveImages.Size = New System.Drawing.Size(170, 20)
        Me.txtDirToSaveImages.TabIndex = 1
        '
        'lblImageFormat
        '
        Me.lblImageFormat.Location = New System.Drawing.Point(300, 24)
        Me.lblImageFormat.Name = "lblImageFormat"
        Me.lblImageFormat.Size = New System.Drawing.Size(60, 20)
        Me.lblImageFormat.TabIndex = 2
        Me.lblImageFormat.Text = "Format:"
        '
        'cboImageFormat
        '
        Me.cboImageFormat.Location = New System.Drawing.Point(364, 21)
        Me.cboImageFormat.Name = "cboImageFormat"
        Me.cboImageFormat.Size = New System.Drawing.Size(100, 21)
        Me.cboImageFormat.TabIndex = 3
        '
        'lblDefaultFileName
        '
        Me.lblDefaultFileName.Location = New System.Drawing.Point(10, 54)
        Me.lblDefaultFileName.Name = "lblDefaultFileName"
        Me.lblDefaultFileName.Size = New System.Drawing.Size(106, 20)
        Me.lblDefaultFileName.TabIndex = 4
        Me.lblDefaultFileName.Text = "Default file name:"
        '
        'cboDefaultFileName
        '
        Me.cboDefaultFileName.Location = New System.Drawing.Point(118, 51)
        Me.cboDefaultFileName.Name = "cboDefaultFileName"
        Me.cboDefaultFileName.Size = New System.Drawing.Size(346, 21)
        Me.cboDefaultFileName.TabIndex = 5
        '
        'chkAutomaticName
        '
        Me.chkAutomaticName.Location = New System.Drawing.Point(118, 80)
        Me.chkAutomaticName.Name = "chkAutomaticName"
        Me.chkAutomaticName.Size = New System.Drawing.Size(346, 20)
        Me.chkAutomaticName.TabIndex = 6
        Me.chkAutomaticName.Text = "Name files automatically"
        '
        'gbxStoringTexts
        '
        Me.gbxStoringTexts.Controls.Add(Me.lblDirToSaveTexts)
        Me.gbxStoringTexts.Controls.Add(Me.txtDirToSaveTexts)
        Me.gbxStoringTexts.Location = New System.Drawing.Point(8, 182)
        Me.gbxStoringTexts.Name = "gbxStoringTexts"
        Me.gbxStoringTexts.Size = New System.Drawing.Size(476, 54)
        Me.gbxStoringTexts.TabIndex = 5
        Me.gbxStoringTexts.TabStop = False
        Me.gbxStoringTexts.Text = "Texts"
        '
        'lblDirToSaveTexts
        '
        Me.lblDirToSaveTexts.Location = New System.Drawing.Point(10, 24)
        Me.lblDirToSaveTexts.Name = "lblDirToSaveTexts"
        Me.lblDirToSaveTexts.Size = New System.Drawing.Size(106, 20)
        Me.lblDirToSaveTexts.TabIndex = 0
        Me.lblDirToSaveTexts.Text = "Text folder:"
        '
        'txtDirToSaveTexts
        '
        Me.txtDirToSaveTexts.Location = New System.Drawing.Point(118, 21)
        Me.txtDirToSaveTexts.Name = "txtDirToSaveTexts"
        Me.txtDirToSaveTexts.Size = New System.Drawing.Size(170, 20)
        Me.txtDirToSaveTexts.TabIndex = 1
        '
        'gbxResize
        '
        Me.gbxResize.Controls.Add(Me.lblResize)
        Me.gbxResize.Controls.Add(Me.txtResize)
        Me.gbxResize.Controls.Add(Me.LabelInfoResize)
        Me.gbxResize.Controls.Add(Me.lblMaxWidth)
        Me.gbxResize.Controls.Add(Me.txtMaxWidth)
        Me.gbxResize.Controls.Add(Me.lblMaxHeight)
        Me.gbxResize.Controls.Add(Me.txtMaxHeight)
        Me.gbxResize.Location = New System.Drawing.Point(8, 242)
        Me.gbxResize.Name = "gbxResize"
        Me.gbxResize.Size = New System.Drawing.Size(476, 112)
        Me.gbxResize.TabIndex = 6
        Me.gbxResize.TabStop = False
        Me.gbxResize.Text = "Resize"
        '
        'lblResize
        '
        Me.lblResize.Location = New System.Drawing.Point(10, 24)
        Me.lblResize.Name = "lblResize"
        Me.lblResize.Size = New System.Drawing.Size(106, 20)
        Me.lblResize.TabIndex = 0
        Me.lblResize.Text = "Resize (%):"
        '
        'txtResize
        '
        Me.txtResize.Location = New System.Drawing.Point(118, 21)
        Me.txtResize.Name = "txtResize"
        Me.txtResize.Size = New System.Drawing.Size(60, 20)
        Me.txtResize.TabIndex = 1
        '
        'LabelInfoResize
        '
        Me.LabelInfoResize.Location = New System.Drawing.Point(190, 24)
        Me.LabelInfoResize.Name = "LabelInfoResize"
        Me.LabelInfoResize.Size = New System.Drawing.Size(276, 80)
        Me.LabelInfoResize.TabIndex = 2
        Me.LabelInfoResize.Text = "Captured images are scaled by this percentage (0 switches resizing off) and kept within the maximum width and height."
        '
        'lblMaxWidth
        '
        Me.lblMaxWidth.Location = New System.Drawing.Point(10, 52)
        Me.lblMaxWidth.Name = "lblMaxWidth"
        Me.lblMaxWidth.Size = New System.Drawing.Size(106, 20)
        Me.lblMaxWidth.TabIndex = 3
        Me.lblMaxWidth.Text = "Maximum width:"
        '
        'txtMaxWidth
        '
        Me.txtMaxWidth.Location = New System.Drawing.Point(118, 49)
        Me.txtMaxWidth.Name = "txtMaxWidth"
        Me.txtMaxWidth.Size = New System.Drawing.Size(60, 20)
        Me.txtMaxWidth.TabIndex = 4
        '
        'lblMaxHeight
        '
        Me.lblMaxHeight.Location = New System.Drawing.Point(10, 80)
        Me.lblMaxHeight.Name = "lblMaxHeight"
        Me.lblMaxHeight.Size = New System.Drawing.Size(106, 20)
        Me.lblMaxHeight.TabIndex = 5
        Me.lblMaxHeight.Text = "Maximum height:"
        '
        'txtMaxHeight
        '
        Me.txtMaxHeight.Location = New System.Drawing.Point(118, 77)
        Me.txtMaxHeight.Name = "txtMaxHeight"
        Me.txtMaxHeight.Size = New System.Drawing.Size(60, 20)
        Me.txtMaxHeight.TabIndex = 6
        '
        'tpEditor
        '
        Me.tpEditor.Controls.Add(Me.LabelInfoEditor)
        Me.tpEditor.Controls.Add(Me.lblImageEditor)
        Me.tpEditor.Controls.Add(Me.txtImageEditor)
        Me.tpEditor.Controls.Add(Me.cmdFindImageEditor)
        Me.tpEditor.Controls.Add(Me.lblTextEditor)
        Me.tpEditor.Controls.Add(Me.txtTextEditor)
        Me.tpEditor.Controls.Add(Me.cmdFindTextEditor)
        Me.tpEditor.Location = New System.Drawing.Point(4, 22)
        Me.tpEditor.Name = "tpEditor"
        Me.tpEditor.Padding = New System.Windows.Forms.Padding(3)
        Me.tpEditor.Size = New System.Drawing.Size(494, 366)
        Me.tpEditor.TabIndex = 2
        Me.tpEditor.Text = "Editor"
        Me.tpEditor.UseVisualStyleBackColor = True
        '
        'LabelInfoEditor
        '
        Me.LabelInfoEditor.Location = New System.Drawing.Point(8, 8)
        Me.LabelInfoEditor.Name = "LabelInfoEditor"
        Me.LabelInfoEditor.Size = New System.Drawing.Size(476, 32)
        Me.LabelInfoEditor.TabIndex = 0
        Me.LabelInfoEditor.Text = "The image editor opens captured images, the HTML editor generated documents."
        '
        'lblImageEditor
        '
        Me.lblImageEditor.Location = New System.Drawing.Point(8, 50)
        Me.lblImageEditor.Name = "lblImageEditor"
        Me.lblImageEditor.Size = New System.Drawing.Size(100, 20)
        Me.lblImageEditor.TabIndex = 1
        Me.lblImageEditor.Text = "Image editor:"
        '
        'txtImageEditor
        '
        Me.txtImageEditor.Location = New System.Drawing.Point(110, 47)
        Me.txtImageEditor.Name = "txtImageEditor"
        Me.txtImageEditor.Size = New System.Drawing.Size(290, 20)
        Me.txtImageEditor.TabIndex = 2
        '
        'cmdFindImageEditor
        '
        Me.cmdFindImageEditor.Location = New System.Drawing.Point(408, 46)
        Me.cmdFindImageEditor.Name = "cmdFindImageEditor"
        Me.cmdFindImageEditor.Size = New System.Drawing.Size(76, 23)
        Me.cmdFindImageEditor.TabIndex = 3
        Me.cmdFindImageEditor.Text = "Find..."
        '
        'lblTextEditor
        '
        Me.lblTextEditor.Location = New System.Drawing.Point(8, 82)
        Me.lblTextEditor.Name = "lblTextEditor"
        Me.lblTextEditor.Size = New System.Drawing.Size(100, 20)
        Me.lblTextEditor.TabIndex = 4
        Me.lblTextEditor.Text = "HTML editor:"
        '
        'txtTextEditor
        '
        Me.txtTextEditor.Location = New System.Drawing.Point(110, 79)
        Me.txtTextEditor.Name = "txtTextEditor"
        Me.txtTextEditor.Size = New System.Drawing.Size(290, 20)
        Me.txtTextEditor.TabIndex = 5
        '
        'cmdFindTextEditor
        '
        Me.cmdFindTextEditor.Location = New System.Drawing.Point(408, 78)
        Me.cmdFindTextEditor.Name = "cmdFindTextEditor"
        Me.cmdFindTextEditor.Size = New System.Drawing.Size(76, 23)
        Me.cmdFindTextEditor.TabIndex = 6
        Me.cmdFindTextEditor.Text = "Find..."
        '
        'tpHtmlOutput
        '
        Me.tpHtmlOutput.Controls.Add(Me.LabelInfoStylesheet)
        Me.tpHtmlOutput.Controls.Add(Me.lblSelectStylesheet)
        Me.tpHtmlOutput.Controls.Add(Me.txtHtmlTemplate)
        Me.tpHtmlOutput.Controls.Add(Me.cmdSelectHtmlTemplate)
        Me.tpHtmlOutput.Controls.Add(Me.gbxIncludeExtraTexts)
        Me.tpHtmlOutput.Location = New System.Drawing.Point(4, 22)
        Me.tpHtmlOutput.Name = "tpHtmlOutput"
        Me.tpHtmlOutput.Padding = New System.Windows.Forms.Padding(3)
        Me.tpHtmlOutput.Size = New System.Drawing.Size(494, 366)
        Me.tpHtmlOutput.TabIndex = 3
        Me.tpHtmlOutput.Text = "HTML Output"
        Me.tpHtmlOutput.UseVisualStyleBackColor = True
        '
        'LabelInfoStylesheet
        '
        Me.LabelInfoStylesheet.Location = New System.Drawing.Point(8, 6)
        Me.LabelInfoStylesheet.Name = "LabelInfoStylesheet"
        Me.LabelInfoStylesheet.Size = New System.Drawing.Size(476, 28)
        Me.LabelInfoStylesheet.TabIndex = 0
        Me.LabelInfoStylesheet.Text = "Generated documents start from the HTML template."
        '
        'lblSelectStylesheet
        '
        Me.lblSelectStylesheet.Location = New System.Drawing.Point(8, 40)
        Me.lblSelectStylesheet.Name = "lblSelectStylesheet"
        Me.lblSelectStylesheet.Size = New System.Drawing.Size(100, 20)
        Me.lblSelectStylesheet.TabIndex = 1
        Me.lblSelectStylesheet.Text = "HTML template:"
        '
        'txtHtmlTemplate
        '
        Me.txtHtmlTemplate.Location = New System.Drawing.Point(110, 37)
        Me.txtHtmlTemplate.Name = "txtHtmlTemplate"
        Me.txtHtmlTemplate.Size = New System.Drawing.Size(336, 20)
        Me.txtHtmlTemplate.TabIndex = 2
        '
        'cmdSelectHtmlTemplate
        '
        Me.cmdSelectHtmlTemplate.Location = New System.Drawing.Point(452, 36)
        Me.cmdSelectHtmlTemplate.Name = "cmdSelectHtmlTemplate"
        Me.cmdSelectHtmlTemplate.Size = New System.Drawing.Size(32, 23)
        Me.cmdSelectHtmlTemplate.TabIndex = 3
        Me.cmdSelectHtmlTemplate.Text = "..."
        Me.ToolTip1.SetToolTip(Me.cmdSelectHtmlTemplate, "Select the HTML template")
        '
        'gbxIncludeExtraTexts
        '
        Me.gbxIncludeExtraTexts.Controls.Add(Me.txtListItemEdit)
        Me.gbxIncludeExtraTexts.Controls.Add(Me.ExtraTextsToolStrip)
        Me.gbxIncludeExtraTexts.Controls.Add(Me.ExtraTextsListView)
        Me.gbxIncludeExtraTexts.Controls.Add(Me.LabelInfoExtraTexts)
        Me.gbxIncludeExtraTexts.Location = New System.Drawing.Point(8, 66)
        Me.gbxIncludeExtraTexts.Name = "gbxIncludeExtraTexts"
        Me.gbxIncludeExtraTexts.Size = New System.Drawing.Size(476, 290)
        Me.gbxIncludeExtraTexts.TabIndex = 4
        Me.gbxIncludeExtraTexts.TabStop = False
        Me.gbxIncludeExtraTexts.Text = "Extra texts for each captured object"
        '
        'ExtraTextsToolStrip
        '
        Me.ExtraTextsToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.ExtraTextsToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ExtraTextsToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbtnExtraTextAdd, Me.tsbtnExtraTextEdit, Me.tsbtnExtraTextDelete})
        Me.ExtraTextsToolStrip.Location = New System.Drawing.Point(8, 18)
        Me.ExtraTextsToolStrip.Name = "ExtraTextsToolStrip"
        Me.ExtraTextsToolStrip.Size = New System.Drawing.Size(160, 25)
        Me.ExtraTextsToolStrip.TabIndex = 0
        '
        'tsbtnExtraTextAdd
        '
        Me.tsbtnExtraTextAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbtnExtraTextAdd.Name = "tsbtnExtraTextAdd"
        Me.tsbtnExtraTextAdd.Text = "Add"
        Me.tsbtnExtraTextAdd.ToolTipText = "Add Extra Text"
        '
        'tsbtnExtraTextEdit
        '
        Me.tsbtnExtraTextEdit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbtnExtraTextEdit.Enabled = False
        Me.tsbtnExtraTextEdit.Name = "tsbtnExtraTextEdit"
        Me.tsbtnExtraTextEdit.Text = "Edit"
        Me.tsbtnExtraTextEdit.ToolTipText = "Edit selected Extra Text"
        '
        'tsbtnExtraTextDelete
        '
        Me.tsbtnExtraTextDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbtnExtraTextDelete.Enabled = False
        Me.tsbtnExtraTextDelete.Name = "tsbtnExtraTextDelete"
        Me.tsbtnExtraTextDelete.Text = "Delete"
        Me.tsbtnExtraTextDelete.ToolTipText = "Delete selected Extra Text"
        '
        'ExtraTextsListView
        '
        Me.ExtraTextsListView.ContextMenuStrip = Me.ExtraTextsMenuStrip
        Me.ExtraTextsListView.Location = New System.Drawing.Point(10, 46)
        Me.ExtraTextsListView.Name = "ExtraTextsListView"
        Me.ExtraTextsListView.Size = New System.Drawing.Size(456, 196)
        Me.ExtraTextsListView.TabIndex = 1
        '
        'ExtraTextsMenuStrip
        '
        Me.ExtraTextsMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExtraTextMenuItemAdd, Me.ExtraTextMenuItemEdit, Me.ExtraTextMenuItemDelete})
        Me.ExtraTextsMenuStrip.Name = "ExtraTextsMenuStrip"
        '
        'ExtraTextMenuItemAdd
        '
        Me.ExtraTextMenuItemAdd.Name = "ExtraTextMenuItemAdd"
        Me.ExtraTextMenuItemAdd.Text = "Add"
        '
        'ExtraTextMenuItemEdit
        '
        Me.ExtraTextMenuItemEdit.Name = "ExtraTextMenuItemEdit"
        Me.ExtraTextMenuItemEdit.Text = "Edit"
        '
        'ExtraTextMenuItemDelete
        '
        Me.ExtraTextMenuItemDelete.Name = "ExtraTextMenuItemDelete"
        Me.ExtraTextMenuItemDelete.Text = "Delete"
        '
        'txtListItemEdit
        '
        ' Cleared explicitly: Mono shows its own edit menu in a text box unless ContextMenu is set.
        Me.txtListItemEdit.ContextMenu = Nothing
        Me.txtListItemEdit.ContextMenuStrip = Me.CaptureParametersMenuStrip
        Me.txtListItemEdit.Location = New System.Drawing.Point(35, 48)
        Me.txtListItemEdit.Name = "txtListItemEdit"
        Me.txtListItemEdit.Size = New System.Drawing.Size(300, 20)
        Me.txtListItemEdit.TabIndex = 2
        Me.txtListItemEdit.Visible = False
        '
        'CaptureParametersMenuStrip
        '
        Me.CaptureParametersMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CaptureParametersMenuItem1, Me.CaptureParametersMenuItem2, Me.CaptureParametersMenuItem3, Me.CaptureParametersMenuItem4, Me.CaptureParametersMenuItem5, Me.CaptureParametersMenuItem6, Me.CaptureParametersMenuItem7})
        Me.CaptureParametersMenuStrip.Name = "CaptureParametersMenuStrip"
        '
        'CaptureParametersMenuItem1
        '
        Me.CaptureParametersMenuItem1.Name = "CaptureParametersMenuItem1"
        Me.CaptureParametersMenuItem1.Text = "{@Name}"
        '
        'CaptureParametersMenuItem2
        '
        Me.CaptureParametersMenuItem2.Name = "CaptureParametersMenuItem2"
        Me.CaptureParametersMenuItem2.Text = "{@RoleText}"
        '
        'CaptureParametersMenuItem3
        '
        Me.CaptureParametersMenuItem3.Name = "CaptureParametersMenuItem3"
        Me.CaptureParametersMenuItem3.Text = "{@Description}"
        '
        'CaptureParametersMenuItem4
        '
        Me.CaptureParametersMenuItem4.Name = "CaptureParametersMenuItem4"
        Me.CaptureParametersMenuItem4.Text = "{@KeyboardShortcut}"
        '
        'CaptureParametersMenuItem5
        '
        Me.CaptureParametersMenuItem5.Name = "CaptureParametersMenuItem5"
        Me.CaptureParametersMenuItem5.Text = "{@Value}"
        '
        'CaptureParametersMenuItem6
        '
        Me.CaptureParametersMenuItem6.Name = "CaptureParametersMenuItem6"
        Me.CaptureParametersMenuItem6.Text = "{@DefaultAction}"
        '
        'CaptureParametersMenuItem7
        '
        Me.CaptureParametersMenuItem7.Name = "CaptureParametersMenuItem7"
        Me.CaptureParametersMenuItem7.Text = "{@Help}"
        '
        'LabelInfoExtraTexts
        '
        Me.LabelInfoExtraTexts.Location = New System.Drawing.Point(10, 248)
        Me.LabelInfoExtraTexts.Name = "LabelInfoExtraTexts"
        Me.LabelInfoExtraTexts.Size = New System.Drawing.Size(456, 36)
        Me.LabelInfoExtraTexts.TabIndex = 3
        Me.LabelInfoExtraTexts.Text = "Checked texts are included. Drag a text to reorder it, F2 edits it; while editing, the right mouse button inserts a parameter."
        '
        'tpLicense
        '
        Me.tpLicense.Controls.Add(Me.LabelInfoLicense)
        Me.tpLicense.Controls.Add(Me.gbxLicense)
        Me.tpLicense.Controls.Add(Me.LabelInfoBuyLicense)
        Me.tpLicense.Controls.Add(Me.LinkLabelLicense)
        Me.tpLicense.Location = New System.Drawing.Point(4, 22)
        Me.tpLicense.Name = "tpLicense"
        Me.tpLicense.Padding = New System.Windows.Forms.Padding(3)
        Me.tpLicense.Size = New System.Drawing.Size(494, 366)
        Me.tpLicense.TabIndex = 4
        Me.tpLicense.Text = "License"
        Me.tpLicense.UseVisualStyleBackColor = True
        '
        'LabelInfoLicense
        '
        Me.LabelInfoLicense.Location = New System.Drawing.Point(8, 8)
        Me.LabelInfoLicense.Name = "LabelInfoLicense"
        Me.LabelInfoLicense.Size = New System.Drawing.Size(476, 32)
        Me.LabelInfoLicense.TabIndex = 0
        Me.LabelInfoLicense.Text = "Enter the name and the code of your license exactly as you received them."
        '
        'gbxLicense
        '
        Me.gbxLicense.Controls.Add(Me.lblLicensedTo)
        Me.gbxLicense.Controls.Add(Me.txtLicensedTo)
        Me.gbxLicense.Controls.Add(Me.lblLicenseCode)
        Me.gbxLicense.Controls.Add(Me.txtLicenseCode)
        Me.gbxLicense.Location = New System.Drawing.Point(8, 44)
        Me.gbxLicense.Name = "gbxLicense"
        Me.gbxLicense.Size = New System.Drawing.Size(476, 88)
        Me.gbxLicense.TabIndex = 1
        Me.gbxLicense.TabStop = False
        Me.gbxLicense.Text = "License"
        '
        'lblLicensedTo
        '
        Me.lblLicensedTo.Location = New System.Drawing.Point(10, 27)
        Me.lblLicensedTo.Name = "lblLicensedTo"
        Me.lblLicensedTo.Size = New System.Drawing.Size(100, 20)
        Me.lblLicensedTo.TabIndex = 0
        Me.lblLicensedTo.Text = "Licensed to:"
        '
        'txtLicensedTo
        '
        Me.txtLicensedTo.Location = New System.Drawing.Point(118, 24)
        Me.txtLicensedTo.Name = "txtLicensedTo"
        Me.txtLicensedTo.Size = New System.Drawing.Size(346, 20)
        Me.txtLicensedTo.TabIndex = 1
        '
        'lblLicenseCode
        '
        Me.lblLicenseCode.Location = New System.Drawing.Point(10, 57)
        Me.lblLicenseCode.Name = "lblLicenseCode"
        Me.lblLicenseCode.Size = New System.Drawing.Size(100, 20)
        Me.lblLicenseCode.TabIndex = 2
        Me.lblLicenseCode.Text = "License code:"
        '
        'txtLicenseCode
        '
        Me.txtLicenseCode.Location = New System.Drawing.Point(118, 54)
        Me.txtLicenseCode.Name = "txtLicenseCode"
        Me.txtLicenseCode.Size = New System.Drawing.Size(346, 20)
        Me.txtLicenseCode.TabIndex = 3
        '
        'LabelInfoBuyLicense
        '
        Me.LabelInfoBuyLicense.Location = New System.Drawing.Point(8, 144)
        Me.LabelInfoBuyLicense.Name = "LabelInfoBuyLicense"
        Me.LabelInfoBuyLicense.Size = New System.Drawing.Size(476, 20)
        Me.LabelInfoBuyLicense.TabIndex = 2
        Me.LabelInfoBuyLicense.Text = "To buy a license, visit:"
        '
        'LinkLabelLicense
        '
        Me.LinkLabelLicense.Location = New System.Drawing.Point(8, 166)
        Me.LinkLabelLicense.Name = "LinkLabelLicense"
        Me.LinkLabelLicense.Size = New System.Drawing.Size(476, 20)
        Me.LinkLabelLicense.TabIndex = 3
        Me.LinkLabelLicense.TabStop = True
        Me.LinkLabelLicense.Text = "http://www.vendor.example/helpcapture.htm"
        '
        'tpAbout
        '
        Me.tpAbout.Controls.Add(Me.TableLayoutPanel2)
        Me.tpAbout.Location = New System.Drawing.Point(4, 22)
        Me.tpAbout.Name = "tpAbout"
        Me.tpAbout.Padding = New System.Windows.Forms.Padding(3)
        Me.tpAbout.Size = New System.Drawing.Size(494, 366)
        Me.tpAbout.TabIndex = 5
        Me.tpAbout.Text = "About"
        Me.tpAbout.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.LabelProductName, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.LabelCopyright, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.LinkLabelWebsite, 0, 2)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(8, 8)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.3!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.3!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.3!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(476, 90)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'LabelProductName
        '
        Me.LabelProductName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelProductName.Name = "LabelProductName"
        Me.LabelProductName.TabIndex = 0
        Me.LabelProductName.Text = "Product Name"
        Me.LabelProductName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelCopyright
        '
        Me.LabelCopyright.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCopyright.Name = "LabelCopyright"
        Me.LabelCopyright.TabIndex = 1
        Me.LabelCopyright.Text = "Copyright"
        Me.LabelCopyright.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LinkLabelWebsite
        '
        Me.LinkLabelWebsite.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LinkLabelWebsite.Name = "LinkLabelWebsite"
        Me.LinkLabelWebsite.TabIndex = 2
        Me.LinkLabelWebsite.TabStop = True
        Me.LinkLabelWebsite.Text = "Website"
        '
        'cmdSelect
        '
        Me.cmdSelect.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cmdSelect.Name = "cmdSelect"
        Me.cmdSelect.Size = New System.Drawing.Size(180, 24)
        Me.cmdSelect.TabIndex = 1
        Me.cmdSelect.Text = "Load external project..."
        Me.ToolTip1.SetToolTip(Me.cmdSelect, "Load a project options file (*.hproj)")
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(76, 24)
        Me.cmdOk.TabIndex = 2
        Me.cmdOk.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(76, 24)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdHelp
        '
        Me.cmdHelp.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(76, 24)
        Me.cmdHelp.TabIndex = 4
        Me.cmdHelp.Text = "Help"
        '
        'frmOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(520, 469)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.CNetHelpProvider.SetHelpKeyword(Me, "HelpCapture_Form_frmOptions.htm")
        Me.CNetHelpProvider.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Options"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tpCaptureActions.ResumeLayout(False)
        Me.gbxHotkeys.ResumeLayout(False)
        Me.gbxHotkeys.PerformLayout()
        Me.tpStoringFiles.ResumeLayout(False)
        Me.gbxStoringImages.ResumeLayout(False)
        Me.gbxStoringImages.PerformLayout()
        Me.gbxStoringTexts.ResumeLayout(False)
        Me.gbxStoringTexts.PerformLayout()
        Me.gbxResize.ResumeLayout(False)
        Me.gbxResize.PerformLayout()
        Me.tpEditor.ResumeLayout(False)
        Me.tpEditor.PerformLayout()
        Me.tpHtmlOutput.ResumeLayout(False)
        Me.tpHtmlOutput.PerformLayout()
        Me.gbxIncludeExtraTexts.ResumeLayout(False)
        Me.gbxIncludeExtraTexts.PerformLayout()
        Me.ExtraTextsToolStrip.ResumeLayout(False)
        Me.ExtraTextsToolStrip.PerformLayout()
        Me.ExtraTextsMenuStrip.ResumeLayout(False)
        Me.CaptureParametersMenuStrip.ResumeLayout(False)
        Me.tpLicense.ResumeLayout(False)
        Me.gbxLicense.ResumeLayout(False)
        Me.gbxLicense.PerformLayout()
        Me.tpAbout.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
