<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCaptureSettings
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOk As System.Windows.Forms.Button
	Public ToolTip1 As System.Windows.Forms.ToolTip

	Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdBrowseSaveImage = New System.Windows.Forms.Button()
		Me.cboImageFormat = New System.Windows.Forms.ComboBox()
		Me.txtImageFileFullName = New System.Windows.Forms.TextBox()
		Me.txtImageName = New System.Windows.Forms.TextBox()
		Me.lblImageFileFullName = New System.Windows.Forms.Label()
		Me.txtShortDescription = New System.Windows.Forms.TextBox()
		Me.txtLongDescription = New System.Windows.Forms.TextBox()
		Me.cmdBrowseSaveText = New System.Windows.Forms.Button()
		Me.cboTextFormat = New System.Windows.Forms.ComboBox()
		Me.txtTextFileFullName = New System.Windows.Forms.TextBox()
		Me.lblTextFileFullName = New System.Windows.Forms.Label()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.cmdOk = New System.Windows.Forms.Button()
		Me.tbcSettings = New System.Windows.Forms.TabControl()
		Me.tabImage = New System.Windows.Forms.TabPage()
		Me.lblLongDescription = New System.Windows.Forms.Label()
		Me.lblShortDescription = New System.Windows.Forms.Label()
		Me.lblImageFormat = New System.Windows.Forms.Label()
		Me.lblImageName = New System.Windows.Forms.Label()
		Me.tabText = New System.Windows.Forms.TabPage()
		Me.lblTextSaveFormat = New System.Windows.Forms.Label()
		Me.cmdHelp = New System.Windows.Forms.Button()
		Me.SyraLioHelpProvider = New System.Windows.Forms.HelpProvider()
		Me.tbcSettings.SuspendLayout()
		Me.tabImage.SuspendLayout()
		Me.tabText.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdBrowseSaveImage
		'
		Me.cmdBrowseSaveImage.BackColor = System.Drawing.SystemColors.Control
		Me.cmdBrowseSaveImage.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdBrowseSaveImage.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SyraLioHelpProvider.SetHelpKeyword(Me.cmdBrowseSaveImage, "HelpCapture_Form_frmCaptureSettings.htm#frmCaptureSettings_cmdBrowseSaveImage")
		Me.SyraLioHelpProvider.SetHelpNavigator(Me.cmdBrowseSaveImage, System.Windows.Forms.HelpNavigator.Topic)
		Me.cmdBrowseSaveImage.Location = New System.Drawing.Point(263, 24)
		Me.cmdBrowseSaveImage.Name = "cmdBrowseSaveImage"
		Me.cmdBrowseSaveImage.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SyraLioHelpProvider.SetShowHelp(Me.cmdBrowseSaveImage, True)
		Me.cmdBrowseSaveImage.Size = New System.Drawing.Size(28, 20)
		Me.cmdBrowseSaveImage.TabIndex = 3
		Me.cmdBrowseSaveImage.Text = "..."
		Me.ToolTip1.SetToolTip(Me.cmdBrowseSaveImage, "Open")
		Me.cmdBrowseSaveImage.UseVisualStyleBackColor = False
		'
		'cboImageFormat
		'
		Me.cboImageFormat.BackColor = System.Drawing.SystemColors.Window
		Me.cboImageFormat.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboImageFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboImageFormat.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SyraLioHelpProvider.SetHelpKeyword(Me.cboImageFormat, "HelpCapture_Form_frmCaptureSettings.htm#frmCaptureSettings_cboImageFormat")
		Me.SyraLioHelpProvider.SetHelpNavigator(Me.cboImageFormat, System.Windows.Forms.HelpNavigator.Topic)
		Me.cboImageFormat.Location = New System.Drawing.Point(8, 66)
		Me.cboImageFormat.Name = "cboImageFormat"
		Me.cboImageFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SyraLioHelpProvider.SetShowHelp(Me.cboImageFormat, True)
		Me.cboImageFormat.Size = New System.Drawing.Size(281, 21)
		Me.cboImageFormat.TabIndex = 5
		Me.ToolTip1.SetToolTip(Me.cboImageFormat, "Format fo screenshot images")
		'
		'txtImageFileFullName
		'
		Me.txtImageFileFullName.AcceptsReturn = True
		Me.txtImageFileFullName.BackColor = System.Drawing.SystemColors.Window
		Me.txtImageFileFullName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtImageFileFullName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SyraLioHelpProvider.SetHelpKeyword(Me.txtImageFileFullName, "HelpCapture_Form_frmCaptureSettings.htm#frmCaptureSettings_txtImageFileFullName")
		Me.SyraLioHelpProvider.SetHelpNavigator(Me.txtImageFileFullName, System.Windows.Forms.HelpNavigator.Topic)
		Me.txtImageFileFullName.Location = New System.Drawing.Point(8, 24)
		Me.txtImageFileFullName.MaxLength = 0
		Me.txtImageFileFullName.Name = "txtImageFileFullName"
		Me.txtImageFileFullName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SyraLioHelpProvider.SetShowHelp(Me.txtImageFileFullName, True)
		Me.txtImageFileFullName.Size = New System.Drawing.Size(252, 20)
		Me.txtImageFileFullName.TabIndex = 2
		Me.ToolTip1.SetToolTip(Me.txtImageFileFullName, "Folder To Save")
		'
		'txtImageName
		'
		Me.txtImageName.AcceptsReturn = True
		Me.txtImageName.BackColor = System.Drawing.SystemColors.Window
		Me.txtImageName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtImageName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SyraLioHelpProvider.SetHelpKeyword(Me.txtImageName, "HelpCapture_Form_frmCaptureSettings.htm#frmCaptureSettings_txtImageName")
		Me.SyraLioHelpProvider.SetHelpNavigator(Me.txtImageName, System.Windows.Forms.HelpNavigator.Topic)
		Me.txtImageName.Location = New System.Drawing.Point(8, 108)
		Me.txtImageName.MaxLength = 0
		Me.txtImageName.Name = "txtImageName"
		Me.txtImageName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SyraLioHelpProvider.SetShowHelp(Me.txtImageName, True)
		Me.txtImageName.Size = New System.Drawing.Size(281, 20)
		Me.txtImageName.TabIndex = 7
		Me.ToolTip1.SetToolTip(Me.txtImageName, "Name of image for scripting ")
		'
		'lblImageFileFullName
		'
		Me.lblImageFileFullName.BackColor = System.Drawing.Color.Transparent
		Me.lblImageFileFullName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblImageFileFullName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SyraLioHelpProvider.SetHelpKeyword(Me.lblImageFileFullName, "HelpCapture_Form_frmCaptureSettings.htm#frmCaptureSettings_lblImageFileFullName")
		Me.SyraLioHelpProvider.SetHelpNavigator(Me.lblImageFileFullName, System.Windows.Forms.HelpNavigator.Topic)
		Me.lblImageFileFullName.Location = New System.Drawing.Point(8, 9)
		Me.lblImageFileFullName.Name = "lblImageFileFullName"
		Me.lblImageFileFullName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SyraLioHelpProvider.SetShowHelp(Me.lblImageFileFullName, True)
		Me.lblImageFileFullName.Size = New System.Drawing.Size(280, 13)
		Me.lblImageFileFullName.TabIndex = 1
		Me.lblImageFileFullName.Text = "File name:"
		Me.ToolTip1.SetToolTip(Me.lblImageFileFullName, "DirToSave")
		'
		'txtShortDescription
		'
		Me.txtShortDescription.AcceptsReturn = True
		Me.txtShortDescription.BackColor = System.Drawing.SystemColors.Window
		Me.txtShortDescription.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtShortDescription.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SyraLioHelpProvider.SetHelpKeyword(Me.txtShortDescription, "HelpCapture_Form_frmCaptureSettings.htm#frmCaptureSettings_txtShortDescription")
		Me.SyraLioHelpProvider.SetHelpNavigator(Me.txtShortDescription, System.Windows.Forms.HelpNavigator.Topic)
		Me.txtShortDescription.Location = New System.Drawing.Point(8, 150)
		Me.txtShortDescription.MaxLength = 0
		Me.txtShortDescription.Name = "txtShortDescription"
		Me.txtShortDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SyraLioHelpProvider.SetShowHelp(Me.txtShortDescription, True)
		Me.txtShortDescription.Size = New System.Drawing.Size(281, 20)
		Me.txtShortDescription.TabIndex = 9
		Me.ToolTip1.SetToolTip(Me.txtShortDescription, "Name of image for scripting ")
		'
		'txtLongDescription
		'
		Me.txtLongDescription.AcceptsReturn = True
		Me.txtLongDescription.BackColor = System.Drawing.SystemColors.Window
		Me.txtLongDescription.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtLongDescription.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SyraLioHelpProvider.SetHelpKeyword(Me.txtLongDescription, "HelpCapture_Form_frmCaptureSettings.htm#frmCaptureSettings_txtLongDescription")
		Me.SyraLioHelpProvider.SetHelpNavigator(Me.txtLongDescription, System.Windows.Forms.HelpNavigator.Topic)
		Me.txtLongDescription.Location = New System.Drawing.Point(8, 192)
		Me.txtLongDescription.MaxLength = 0
		Me.txtLongDescription.Multiline = True
		Me.txtLongDescription.Name = "txtLongDescription"
		Me.txtLongDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SyraLioHelpProvider.SetShowHelp(Me.txtLongDescription, True)
		Me.txtLongDescription.Size = New System.Drawing.Size(281, 32)
		Me.txtLongDescription.TabIndex = 11
		Me.ToolTip1.SetToolTip(Me.txtLongDescription, "Name of image for scripting ")
		'
		'cmdBrowseSaveText
		'
		Me.cmdBrowseSaveText.BackColor = System.Drawing.SystemColors.Control
		Me.cmdBrowseSaveText.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdBrowseSaveText.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SyraLioHelpProvider.SetHelpKeyword(Me.cmdBrowseSaveText, "HelpCapture_Form_frmCaptureSettings.htm#frmCaptureSettings_cmdBrowseSaveText")
		Me.SyraLioHelpProvider.SetHelpNavigator(Me.cmdBrowseSaveText, System.Windows.Forms.HelpNavigator.Topic)
		Me.cmdBrowseSaveText.Location = New System.Drawing.Point(262, 24)
		Me.cmdBrowseSaveText.Name = "cmdBrowseSaveText"
		Me.cmdBrowseSaveText.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SyraLioHelpProvider.SetShowHelp(Me.cmdBrowseSaveText, True)
		Me.cmdBrowseSaveText.Size = New System.Drawing.Size(28, 20)
		Me.cmdBrowseSaveText.TabIndex = 8
		Me.cmdBrowseSaveText.Text = "..."
		Me.ToolTip1.SetToolTip(Me.cmdBrowseSaveText, "Open")
		Me.cmdBrowseSaveText.UseVisualStyleBackColor = False
		'
		'cboTextFormat
		'
		Me.cboTextFormat.BackColor = System.Drawing.SystemColors.Window
		Me.cboTextFormat.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboTextFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboTextFormat.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SyraLioHelpProvider.SetHelpKeyword(Me.cboTextFormat, "HelpCapture_Form_frmCaptureSettings.htm#frmCaptureSettings_cboTextFormat")
		Me.SyraLioHelpProvider.SetHelpNavigator(Me.cboTextFormat, System.Windows.Forms.HelpNavigator.Topic)
		Me.cboTextFormat.Location = New System.Drawing.Point(8, 66)
		Me.cboTextFormat.Name = "cboTextFormat"
		Me.cboTextFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SyraLioHelpProvider.SetShowHelp(Me.cboTextFormat, True)
		Me.cboTextFormat.Size = New System.Drawing.Size(281, 21)
		Me.cboTextFormat.TabIndex = 10
		Me.ToolTip1.SetToolTip(Me.cboTextFormat, "Format fo screenshot images")
		'
		'txtTextFileFullName
		'
		Me.txtTextFileFullName.AcceptsReturn = True
		Me.txtTextFileFullName.BackColor = System.Drawing.SystemColors.Window
		Me.txtTextFileFullName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtTextFileFullName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.SyraLioHelpProvider.SetHelpKeyword(Me.txtTextFileFullName, "HelpCapture_Form_frmCaptureSettings.htm#frmCaptureSettings_txtTextFileFullName")
		Me.SyraLioHelpProvider.SetHelpNavigator(Me.txtTextFileFullName, System.Windows.Forms.HelpNavigator.Topic)
		Me.txtTextFileFullName.Location = New System.Drawing.Point(8, 24)
		Me.txtTextFileFullName.MaxLength = 0
		Me.txtTextFileFullName.Name = "txtTextFileFullName"
		Me.txtTextFileFullName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SyraLioHelpProvider.SetShowHelp(Me.txtTextFileFullName, True)
		Me.txtTextFileFullName.Size = New System.Drawing.Size(252, 20)
		Me.txtTextFileFullName.TabIndex = 7
		Me.ToolTip1.SetToolTip(Me.txtTextFileFullName, "Folder To Save")
		'
		'lblTextFileFullName
		'
		Me.lblTextFileFullName.BackColor = System.Drawing.Color.Transparent
		Me.lblTextFileFullName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTextFileFullName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SyraLioHelpProvider.SetHelpKeyword(Me.lblTextFileFullName, "HelpCapture_Form_frmCaptureSettings.htm#frmCaptureSettings_lblTextFileFullName")
		Me.SyraLioHelpProvider.SetHelpNavigator(Me.lblTextFileFullName, System.Windows.Forms.HelpNavigator.Topic)
		Me.lblTextFileFullName.Location = New System.Drawing.Point(8, 9)
		Me.lblTextFileFullName.Name = "lblTextFileFullName"
		Me.lblTextFileFullName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SyraLioHelpProvider.SetShowHelp(Me.lblTextFileFullName, True)
		Me.lblTextFileFullName.Size = New System.Drawing.Size(280, 13)
		Me.lblTextFileFullName.TabIndex = 6
		Me.lblTextFileFullName.Text = "File name:"
		Me.ToolTip1.SetToolTip(Me.lblTextFileFullName, "DirToSave")
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SyraLioHelpProvider.SetHelpKeyword(Me.cmdCancel, "HelpCapture_Form_frmCaptureSettings.htm#frmCaptureSettings_cmdCancel")
		Me.SyraLioHelpProvider.SetHelpNavigator(Me.cmdCancel, System.Windows.Forms.HelpNavigator.Topic)
		Me.cmdCancel.Location = New System.Drawing.Point(135, 264)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SyraLioHelpProvider.SetShowHelp(Me.cmdCancel, True)
		Me.cmdCancel.Size = New System.Drawing.Size(76, 31)
		Me.cmdCancel.TabIndex = 2
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'cmdOk
		'
		Me.cmdOk.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOk.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOk.Enabled = False
		Me.cmdOk.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SyraLioHelpProvider.SetHelpKeyword(Me.cmdOk, "HelpCapture_Form_frmCaptureSettings.htm#frmCaptureSettings_cmdOk")
		Me.SyraLioHelpProvider.SetHelpNavigator(Me.cmdOk, System.Windows.Forms.HelpNavigator.Topic)
		Me.cmdOk.Location = New System.Drawing.Point(51, 264)
		Me.cmdOk.Name = "cmdOk"
		Me.cmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SyraLioHelpProvider.SetShowHelp(Me.cmdOk, True)
		Me.cmdOk.Size = New System.Drawing.Size(76, 31)
		Me.cmdOk.TabIndex = 1
		Me.cmdOk.Text = "OK"
		Me.cmdOk.UseVisualStyleBackColor = False
		'
		'tbcSettings
		'
		Me.tbcSettings.Controls.Add(Me.tabImage)
		Me.tbcSettings.Controls.Add(Me.tabText)
		Me.SyraLioHelpProvider.SetHelpKeyword(Me.tbcSettings, "HelpCapture_Form_frmCaptureSettings.htm#frmCaptureSettings_tbcSettings")
		Me.SyraLioHelpProvider.SetHelpNavigator(Me.tbcSettings, System.Windows.Forms.HelpNavigator.Topic)
		Me.tbcSettings.Location = New System.Drawing.Point(1, 1)
		Me.tbcSettings.Name = "tbcSettings"
		Me.tbcSettings.SelectedIndex = 0
		Me.SyraLioHelpProvider.SetShowHelp(Me.tbcSettings, True)
		Me.tbcSettings.Size = New System.Drawing.Size(304, 257)
		Me.tbcSettings.TabIndex = 0
		'
		'tabImage
		'
		Me.tabImage.Controls.Add(Me.txtLongDescription)
		Me.tabImage.Controls.Add(Me.lblLongDescription)
		Me.tabImage.Controls.Add(Me.txtShortDescription)
		Me.tabImage.Controls.Add(Me.lblShortDescription)
		Me.tabImage.Controls.Add(Me.cmdBrowseSaveImage)
		Me.tabImage.Controls.Add(Me.cboImageFormat)
		Me.tabImage.Controls.Add(Me.txtImageFileFullName)
		Me.tabImage.Controls.Add(Me.txtImageName)
		Me.tabImage.Controls.Add(Me.lblImageFormat)
		Me.tabImage.Controls.Add(Me.lblImageFileFullName)
		Me.tabImage.Controls.Add(Me.lblImageName)
		Me.SyraLioHelpProvider.SetHelpKeyword(Me.tabImage, "HelpCapture_Form_frmCaptureSettings.htm#frmCaptureSettings_tabImage_0")
		Me.SyraLioHelpProvider.SetHelpNavigator(Me.tabImage, System.Windows.Forms.HelpNavigator.Topic)
		Me.tabImage.Location = New System.Drawing.Point(4, 22)
		Me.tabImage.Name = "tabImage"
		Me.tabImage.Padding = New System.Windows.Forms.Padding(3)
		Me.SyraLioHelpProvider.SetShowHelp(Me.tabImage, True)
		Me.tabImage.Size = New System.Drawing.Size(296, 231)
		Me.tabImage.TabIndex = 0
		Me.tabImage.Text = "Image"
		Me.tabImage.UseVisualStyleBackColor = True
		'
		'lblLongDescription
		'
		Me.lblLongDescription.BackColor = System.Drawing.Color.Transparent
		Me.lblLongDescription.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLongDescription.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SyraLioHelpProvider.SetHelpKeyword(Me.lblLongDescription, "HelpCapture_Form_frmCaptureSettings.htm#frmCaptureSettings_lblLongDescription")
		Me.SyraLioHelpProvider.SetHelpNavigator(Me.lblLongDescription, System.Windows.Forms.HelpNavigator.Topic)
		Me.lblLongDescription.Location = New System.Drawing.Point(8, 177)
		Me.lblLongDescription.Name = "lblLongDescription"
		Me.lblLongDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SyraLioHelpProvider.SetShowHelp(Me.lblLongDescription, True)
		Me.lblLongDescription.Size = New System.Drawing.Size(280, 13)
		Me.lblLongDescription.TabIndex = 10
		Me.lblLongDescription.Text = "Long description:"
		Me.lblLongDescription.UseMnemonic = False
		'
		'lblShortDescription
		'
		Me.lblShortDescription.BackColor = System.Drawing.Color.Transparent
		Me.lblShortDescription.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblShortDescription.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SyraLioHelpProvider.SetHelpKeyword(Me.lblShortDescription, "HelpCapture_Form_frmCaptureSettings.htm#frmCaptureSettings_lblShortDescription")
		Me.SyraLioHelpProvider.SetHelpNavigator(Me.lblShortDescription, System.Windows.Forms.HelpNavigator.Topic)
		Me.lblShortDescription.Location = New System.Drawing.Point(8, 135)
		Me.lblShortDescription.Name = "lblShortDescription"
		Me.lblShortDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SyraLioHelpProvider.SetShowHelp(Me.lblShortDescription, True)
		Me.lblShortDescription.Size = New System.Drawing.Size(280, 13)
		Me.lblShortDescription.TabIndex = 8
		Me.lblShortDescription.Text = "Short description:"
		Me.lblShortDescription.UseMnemonic = False
		'
		'lblImageFormat
		'
		Me.lblImageFormat.BackColor = System.Drawing.Color.Transparent
		Me.lblImageFormat.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblImageFormat.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SyraLioHelpProvider.SetHelpKeyword(Me.lblImageFormat, "HelpCapture_Form_frmCaptureSettings.htm#frmCaptureSettings_lblImageFormat")
		Me.SyraLioHelpProvider.SetHelpNavigator(Me.lblImageFormat, System.Windows.Forms.HelpNavigator.Topic)
		Me.lblImageFormat.Location = New System.Drawing.Point(8, 51)
		Me.lblImageFormat.Name = "lblImageFormat"
		Me.lblImageFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SyraLioHelpProvider.SetShowHelp(Me.lblImageFormat, True)
		Me.lblImageFormat.Size = New System.Drawing.Size(281, 17)
		Me.lblImageFormat.TabIndex = 4
		Me.lblImageFormat.Text = "Save format:"
		'
		'lblImageName
		'
		Me.lblImageName.BackColor = System.Drawing.Color.Transparent
		Me.lblImageName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblImageName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SyraLioHelpProvider.SetHelpKeyword(Me.lblImageName, "HelpCapture_Form_frmCaptureSettings.htm#frmCaptureSettings_lblImageName")
		Me.SyraLioHelpProvider.SetHelpNavigator(Me.lblImageName, System.Windows.Forms.HelpNavigator.Topic)
		Me.lblImageName.Location = New System.Drawing.Point(8, 93)
		Me.lblImageName.Name = "lblImageName"
		Me.lblImageName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SyraLioHelpProvider.SetShowHelp(Me.lblImageName, True)
		Me.lblImageName.Size = New System.Drawing.Size(280, 13)
		Me.lblImageName.TabIndex = 6
		Me.lblImageName.Text = "Name (for scripting):"
		Me.lblImageName.UseMnemonic = False
		'
		'tabText
		'
		Me.tabText.Controls.Add(Me.cmdBrowseSaveText)
		Me.tabText.Controls.Add(Me.cboTextFormat)
		Me.tabText.Controls.Add(Me.txtTextFileFullName)
		Me.tabText.Controls.Add(Me.lblTextSaveFormat)
		Me.tabText.Controls.Add(Me.lblTextFileFullName)
		Me.SyraLioHelpProvider.SetHelpKeyword(Me.tabText, "HelpCapture_Form_frmCaptureSettings.htm#frmCaptureSettings_tabText_1")
		Me.SyraLioHelpProvider.SetHelpNavigator(Me.tabText, System.Windows.Forms.HelpNavigator.Topic)
		Me.tabText.Location = New System.Drawing.Point(4, 22)
		Me.tabText.Name = "tabText"
		Me.tabText.Padding = New System.Windows.Forms.Padding(3)
		Me.SyraLioHelpProvider.SetShowHelp(Me.tabText, True)
		Me.tabText.Size = New System.Drawing.Size(296, 231)
		Me.tabText.TabIndex = 1
		Me.tabText.Text = "Text"
		Me.tabText.UseVisualStyleBackColor = True
		'
		'lblTextSaveFormat
		'
		Me.lblTextSaveFormat.BackColor = System.Drawing.Color.Transparent
		Me.lblTextSaveFormat.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTextSaveFormat.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SyraLioHelpProvider.SetHelpKeyword(Me.lblTextSaveFormat, "HelpCapture_Form_frmCaptureSettings.htm#frmCaptureSettings_lblTextSaveFormat")
		Me.SyraLioHelpProvider.SetHelpNavigator(Me.lblTextSaveFormat, System.Windows.Forms.HelpNavigator.Topic)
		Me.lblTextSaveFormat.Location = New System.Drawing.Point(8, 51)
		Me.lblTextSaveFormat.Name = "lblTextSaveFormat"
		Me.lblTextSaveFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SyraLioHelpProvider.SetShowHelp(Me.lblTextSaveFormat, True)
		Me.lblTextSaveFormat.Size = New System.Drawing.Size(281, 17)
		Me.lblTextSaveFormat.TabIndex = 9
		Me.lblTextSaveFormat.Text = "Save format:"
		'
		'cmdHelp
		'
		Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelp.DialogResult = System.Windows.Forms.DialogResult.None
		Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SyraLioHelpProvider.SetHelpKeyword(Me.cmdHelp, "HelpCapture_Form_frmCaptureSettings.htm#frmCaptureSettings_cmdHelp")
		Me.SyraLioHelpProvider.SetHelpNavigator(Me.cmdHelp, System.Windows.Forms.HelpNavigator.Topic)
		Me.cmdHelp.Location = New System.Drawing.Point(219, 264)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SyraLioHelpProvider.SetShowHelp(Me.cmdHelp, True)
		Me.cmdHelp.Size = New System.Drawing.Size(76, 31)
		Me.cmdHelp.TabIndex = 3
		Me.cmdHelp.Text = "Help"
		Me.cmdHelp.UseVisualStyleBackColor = False
		'
		'SyraLioHelpProvider
		'
		Me.SyraLioHelpProvider.HelpNamespace = "HelpCapture.chm"
        '
        'frmCaptureSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(308, 300)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.tbcSettings)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.SyraLioHelpProvider.SetHelpKeyword(Me, "HelpCapture_Form_frmCaptureSettings.htm")
        Me.SyraLioHelpProvider.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(184, 250)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCaptureSettings"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SyraLioHelpProvider.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Capture"
        Me.TopMost = True
        Me.tbcSettings.ResumeLayout(False)
        Me.tabImage.ResumeLayout(False)
        Me.tabImage.PerformLayout()
        Me.tabText.ResumeLayout(False)
        Me.tabText.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbcSettings As System.Windows.Forms.TabControl
    Friend WithEvents tabImage As System.Windows.Forms.TabPage
    Friend WithEvents tabText As System.Windows.Forms.TabPage
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents cmdBrowseSaveImage As System.Windows.Forms.Button
    Public WithEvents cboImageFormat As System.Windows.Forms.ComboBox
    Public WithEvents txtImageFileFullName As System.Windows.Forms.TextBox
    Public WithEvents txtImageName As System.Windows.Forms.TextBox
    Public WithEvents lblImageFormat As System.Windows.Forms.Label
    Public WithEvents lblImageFileFullName As System.Windows.Forms.Label
    Public WithEvents lblImageName As System.Windows.Forms.Label
    Public WithEvents txtShortDescription As System.Windows.Forms.TextBox
    Public WithEvents lblShortDescription As System.Windows.Forms.Label
    Public WithEvents txtLongDescription As System.Windows.Forms.TextBox
    Public WithEvents lblLongDescription As System.Windows.Forms.Label
    Public WithEvents cmdBrowseSaveText As System.Windows.Forms.Button
    Public WithEvents cboTextFormat As System.Windows.Forms.ComboBox
    Public WithEvents txtTextFileFullName As System.Windows.Forms.TextBox
    Public WithEvents lblTextSaveFormat As System.Windows.Forms.Label
    Public WithEvents lblTextFileFullName As System.Windows.Forms.Label
    Friend WithEvents SyraLioHelpProvider As System.Windows.Forms.HelpProvider
End Class
