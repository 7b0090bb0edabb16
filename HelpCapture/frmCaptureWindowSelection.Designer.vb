<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCaptureWindowSelection
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents txtLocation As System.Windows.Forms.TextBox
    Public WithEvents txtDescription As System.Windows.Forms.TextBox
    Public WithEvents txtName As System.Windows.Forms.TextBox
    Public WithEvents txtRole As System.Windows.Forms.TextBox
    Public WithEvents lblLocation As System.Windows.Forms.Label
    Public WithEvents lblRole As System.Windows.Forms.Label
    Public WithEvents lblDescription As System.Windows.Forms.Label
    Public WithEvents lblName As System.Windows.Forms.Label
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents txtCaption As System.Windows.Forms.TextBox
    Public WithEvents txtHandle As System.Windows.Forms.TextBox
    Public WithEvents txtClass As System.Windows.Forms.TextBox
    Public WithEvents lblClass As System.Windows.Forms.Label
    Public WithEvents lblCaption As System.Windows.Forms.Label
    Public WithEvents lblHandle As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents tmMouseTracking As System.Windows.Forms.Timer
    Public WithEvents cmdCapture As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents lblInfo As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.txtState = New System.Windows.Forms.TextBox
        Me.lblState = New System.Windows.Forms.Label
        Me.txtLocation = New System.Windows.Forms.TextBox
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.txtName = New System.Windows.Forms.TextBox
        Me.txtRole = New System.Windows.Forms.TextBox
        Me.lblLocation = New System.Windows.Forms.Label
        Me.lblRole = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.txtCaption = New System.Windows.Forms.TextBox
        Me.txtHandle = New System.Windows.Forms.TextBox
        Me.txtClass = New System.Windows.Forms.TextBox
        Me.lblClass = New System.Windows.Forms.Label
        Me.lblCaption = New System.Windows.Forms.Label
        Me.lblHandle = New System.Windows.Forms.Label
        Me.tmMouseTracking = New System.Windows.Forms.Timer(Me.components)
        Me.cmdCapture = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.lblInfo = New System.Windows.Forms.Label
        Me.tmWait = New System.Windows.Forms.Timer(Me.components)
        Me.SyraLioHelpProvider = New System.Windows.Forms.HelpProvider
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.txtState)
        Me.Frame2.Controls.Add(Me.lblState)
        Me.Frame2.Controls.Add(Me.txtLocation)
        Me.Frame2.Controls.Add(Me.txtDescription)
        Me.Frame2.Controls.Add(Me.txtName)
        Me.Frame2.Controls.Add(Me.txtRole)
        Me.Frame2.Controls.Add(Me.lblLocation)
        Me.Frame2.Controls.Add(Me.lblRole)
        Me.Frame2.Controls.Add(Me.lblDescription)
        Me.Frame2.Controls.Add(Me.lblName)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.Highlight
        Me.SyraLioHelpProvider.SetHelpKeyword(Me.Frame2, "HelpCapture_Form_frmCaptureWindowSelection.htm#frmCaptureWindowSelection_Frame2")
        Me.SyraLioHelpProvider.SetHelpNavigator(Me.Frame2, System.Windows.Forms.HelpNavigator.Topic)
        Me.Frame2.Location = New System.Drawing.Point(8, 119)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SyraLioHelpProvider.SetShowHelp(Me.Frame2, True)
        Me.Frame2.Size = New System.Drawing.Size(294, 156)
        Me.Frame2.TabIndex = 4
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Accessible object info"
        '
        'txtState
        '
        Me.txtState.AcceptsReturn = True
        Me.txtState.BackColor = System.Drawing.SystemColors.Control
        Me.txtState.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtState.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtState.ForeColor = System.Drawing.SystemColors.WindowText
        Me.SyraLioHelpProvider.SetHelpKeyword(Me.txtState, "HelpCapture_Form_frmCaptureWindowSelection.htm#frmCaptureWindowSelection_txtState")
        Me.SyraLioHelpProvider.SetHelpNavigator(Me.txtState, System.Windows.Forms.HelpNavigator.Topic)
        Me.txtState.Location = New System.Drawing.Point(74, 76)
        Me.txtState.MaxLength = 0
        Me.txtState.Multiline = True
        Me.txtState.Name = "txtState"
        Me.txtState.ReadOnly = True
        Me.txtState.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SyraLioHelpProvider.SetShowHelp(Me.txtState, True)
        Me.txtState.Size = New System.Drawing.Size(206, 26)
        Me.txtState.TabIndex = 17
        Me.txtState.TabStop = False
        '
        'lblState
        '
        Me.lblState.BackColor = System.Drawing.SystemColors.Control
        Me.lblState.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblState.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SyraLioHelpProvider.SetHelpKeyword(Me.lblState, "HelpCapture_Form_frmCaptureWindowSelection.htm#frmCaptureWindowSelection_lblState")
        Me.SyraLioHelpProvider.SetHelpNavigator(Me.lblState, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblState.Location = New System.Drawing.Point(8, 76)
        Me.lblState.Name = "lblState"
        Me.lblState.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SyraLioHelpProvider.SetShowHelp(Me.lblState, True)
        Me.lblState.Size = New System.Drawing.Size(63, 17)
        Me.lblState.TabIndex = 16
        Me.lblState.Text = "State:"
        '
        'txtLocation
        '
        Me.txtLocation.AcceptsReturn = True
        Me.txtLocation.BackColor = System.Drawing.SystemColors.Control
        Me.txtLocation.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtLocation.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLocation.ForeColor = System.Drawing.SystemColors.WindowText
        Me.SyraLioHelpProvider.SetHelpKeyword(Me.txtLocation, "HelpCapture_Form_frmCaptureWindowSelection.htm#frmCaptureWindowSelection_txtLocat" & _
                "ion")
        Me.SyraLioHelpProvider.SetHelpNavigator(Me.txtLocation, System.Windows.Forms.HelpNavigator.Topic)
        Me.txtLocation.Location = New System.Drawing.Point(74, 56)
        Me.txtLocation.MaxLength = 0
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.ReadOnly = True
        Me.txtLocation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SyraLioHelpProvider.SetShowHelp(Me.txtLocation, True)
        Me.txtLocation.Size = New System.Drawing.Size(206, 13)
        Me.txtLocation.TabIndex = 19
        Me.txtLocation.TabStop = False
        '
        'txtDescription
        '
        Me.txtDescription.AcceptsReturn = True
        Me.txtDescription.BackColor = System.Drawing.SystemColors.Control
        Me.txtDescription.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDescription.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDescription.ForeColor = System.Drawing.SystemColors.WindowText
        Me.SyraLioHelpProvider.SetHelpKeyword(Me.txtDescription, "HelpCapture_Form_frmCaptureWindowSelection.htm#frmCaptureWindowSelection_txtDescr" & _
                "iption")
        Me.SyraLioHelpProvider.SetHelpNavigator(Me.txtDescription, System.Windows.Forms.HelpNavigator.Topic)
        Me.txtDescription.Location = New System.Drawing.Point(74, 106)
        Me.txtDescription.MaxLength = 0
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ReadOnly = True
        Me.txtDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SyraLioHelpProvider.SetShowHelp(Me.txtDescription, True)
        Me.txtDescription.Size = New System.Drawing.Size(206, 45)
        Me.txtDescription.TabIndex = 21
        Me.txtDescription.TabStop = False
        '
        'txtName
        '
        Me.txtName.AcceptsReturn = True
        Me.txtName.BackColor = System.Drawing.SystemColors.Control
        Me.txtName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.SyraLioHelpProvider.SetHelpKeyword(Me.txtName, "HelpCapture_Form_frmCaptureWindowSelection.htm#frmCaptureWindowSelection_txtName")
        Me.SyraLioHelpProvider.SetHelpNavigator(Me.txtName, System.Windows.Forms.HelpNavigator.Topic)
        Me.txtName.Location = New System.Drawing.Point(74, 16)
        Me.txtName.MaxLength = 0
        Me.txtName.Name = "txtName"
        Me.txtName.ReadOnly = True
        Me.txtName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SyraLioHelpProvider.SetShowHelp(Me.txtName, True)
        Me.txtName.Size = New System.Drawing.Size(206, 13)
        Me.txtName.TabIndex = 13
        Me.txtName.TabStop = False
        '
        'txtRole
        '
        Me.txtRole.AcceptsReturn = True
        Me.txtRole.BackColor = System.Drawing.SystemColors.Control
        Me.txtRole.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtRole.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRole.ForeColor = System.Drawing.SystemColors.WindowText
        Me.SyraLioHelpProvider.SetHelpKeyword(Me.txtRole, "HelpCapture_Form_frmCaptureWindowSelection.htm#frmCaptureWindowSelection_txtRole")
        Me.SyraLioHelpProvider.SetHelpNavigator(Me.txtRole, System.Windows.Forms.HelpNavigator.Topic)
        Me.txtRole.Location = New System.Drawing.Point(74, 36)
        Me.txtRole.MaxLength = 0
        Me.txtRole.Name = "txtRole"
        Me.txtRole.ReadOnly = True
        Me.txtRole.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SyraLioHelpProvider.SetShowHelp(Me.txtRole, True)
        Me.txtRole.Size = New System.Drawing.Size(206, 13)
        Me.txtRole.TabIndex = 15
        Me.txtRole.TabStop = False
        '
        'lblLocation
        '
        Me.lblLocation.BackColor = System.Drawing.SystemColors.Control
        Me.lblLocation.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLocation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SyraLioHelpProvider.SetHelpKeyword(Me.lblLocation, "HelpCapture_Form_frmCaptureWindowSelection.htm#frmCaptureWindowSelection_lblLocati" & _
                "on")
        Me.SyraLioHelpProvider.SetHelpNavigator(Me.lblLocation, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblLocation.Location = New System.Drawing.Point(8, 56)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SyraLioHelpProvider.SetShowHelp(Me.lblLocation, True)
        Me.lblLocation.Size = New System.Drawing.Size(63, 17)
        Me.lblLocation.TabIndex = 18
        Me.lblLocation.Text = "Location:"
        '
        'lblRole
        '
        Me.lblRole.BackColor = System.Drawing.SystemColors.Control
        Me.lblRole.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRole.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SyraLioHelpProvider.SetHelpKeyword(Me.lblRole, "HelpCapture_Form_frmCaptureWindowSelection.htm#frmCaptureWindowSelection_lblRole")
        Me.SyraLioHelpProvider.SetHelpNavigator(Me.lblRole, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblRole.Location = New System.Drawing.Point(8, 36)
        Me.lblRole.Name = "lblRole"
        Me.lblRole.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SyraLioHelpProvider.SetShowHelp(Me.lblRole, True)
        Me.lblRole.Size = New System.Drawing.Size(63, 17)
        Me.lblRole.TabIndex = 14
        Me.lblRole.Text = "Role:"
        '
        'lblDescription
        '
        Me.lblDescription.BackColor = System.Drawing.SystemColors.Control
        Me.lblDescription.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDescription.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SyraLioHelpProvider.SetHelpKeyword(Me.lblDescription, "HelpCapture_Form_frmCaptureWindowSelection.htm#frmCaptureWindowSelection_lblDescr" & _
                "iption")
        Me.SyraLioHelpProvider.SetHelpNavigator(Me.lblDescription, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblDescription.Location = New System.Drawing.Point(8, 106)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SyraLioHelpProvider.SetShowHelp(Me.lblDescription, True)
        Me.lblDescription.Size = New System.Drawing.Size(63, 17)
        Me.lblDescription.TabIndex = 20
        Me.lblDescription.Text = "Description:"
        '
        'lblName
        '
        Me.lblName.BackColor = System.Drawing.SystemColors.Control
        Me.lblName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SyraLioHelpProvider.SetHelpKeyword(Me.lblName, "HelpCapture_Form_frmCaptureWindowSelection.htm#frmCaptureWindowSelection_lblName")
        Me.SyraLioHelpProvider.SetHelpNavigator(Me.lblName, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblName.Location = New System.Drawing.Point(8, 16)
        Me.lblName.Name = "lblName"
        Me.lblName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SyraLioHelpProvider.SetShowHelp(Me.lblName, True)
        Me.lblName.Size = New System.Drawing.Size(63, 17)
        Me.lblName.TabIndex = 12
        Me.lblName.Text = "Name:"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.txtCaption)
        Me.Frame1.Controls.Add(Me.txtHandle)
        Me.Frame1.Controls.Add(Me.txtClass)
        Me.Frame1.Controls.Add(Me.lblClass)
        Me.Frame1.Controls.Add(Me.lblCaption)
        Me.Frame1.Controls.Add(Me.lblHandle)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.Highlight
        Me.SyraLioHelpProvider.SetHelpKeyword(Me.Frame1, "HelpCapture_Form_frmCaptureWindowSelection.htm#frmCaptureWindowSelection_Frame1")
        Me.SyraLioHelpProvider.SetHelpNavigator(Me.Frame1, System.Windows.Forms.HelpNavigator.Topic)
        Me.Frame1.Location = New System.Drawing.Point(8, 40)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SyraLioHelpProvider.SetShowHelp(Me.Frame1, True)
        Me.Frame1.Size = New System.Drawing.Size(294, 76)
        Me.Frame1.TabIndex = 3
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Window info"
        '
        'txtCaption
        '
        Me.txtCaption.AcceptsReturn = True
        Me.txtCaption.BackColor = System.Drawing.SystemColors.Control
        Me.txtCaption.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtCaption.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCaption.ForeColor = System.Drawing.SystemColors.WindowText
        Me.SyraLioHelpProvider.SetHelpKeyword(Me.txtCaption, "HelpCapture_Form_frmCaptureWindowSelection.htm#frmCaptureWindowSelection_txtCapt" & _
                "ion")
        Me.SyraLioHelpProvider.SetHelpNavigator(Me.txtCaption, System.Windows.Forms.HelpNavigator.Topic)
        Me.txtCaption.Location = New System.Drawing.Point(74, 36)
        Me.txtCaption.MaxLength = 0
        Me.txtCaption.Name = "txtCaption"
        Me.txtCaption.ReadOnly = True
        Me.txtCaption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SyraLioHelpProvider.SetShowHelp(Me.txtCaption, True)
        Me.txtCaption.Size = New System.Drawing.Size(206, 13)
        Me.txtCaption.TabIndex = 8
        Me.txtCaption.TabStop = False
        '
        'txtHandle
        '
        Me.txtHandle.AcceptsReturn = True
        Me.txtHandle.BackColor = System.Drawing.SystemColors.Control
        Me.txtHandle.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtHandle.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtHandle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.SyraLioHelpProvider.SetHelpKeyword(Me.txtHandle, "HelpCapture_Form_frmCaptureWindowSelection.htm#frmCaptureWindowSelection_txtHand" & _
                "le")
        Me.SyraLioHelpProvider.SetHelpNavigator(Me.txtHandle, System.Windows.Forms.HelpNavigator.Topic)
        Me.txtHandle.Location = New System.Drawing.Point(74, 16)
        Me.txtHandle.MaxLength = 0
        Me.txtHandle.Name = "txtHandle"
        Me.txtHandle.ReadOnly = True
        Me.txtHandle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SyraLioHelpProvider.SetShowHelp(Me.txtHandle, True)
        Me.txtHandle.Size = New System.Drawing.Size(206, 13)
        Me.txtHandle.TabIndex = 7
        Me.txtHandle.TabStop = False
        '
        'txtClass
        '
        Me.txtClass.AcceptsReturn = True
        Me.txtClass.BackColor = System.Drawing.SystemColors.Control
        Me.txtClass.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtClass.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtClass.ForeColor = System.Drawing.SystemColors.WindowText
        Me.SyraLioHelpProvider.SetHelpKeyword(Me.txtClass, "HelpCapture_Form_frmCaptureWindowSelection.htm#frmCaptureWindowSelection_txtClass")
        Me.SyraLioHelpProvider.SetHelpNavigator(Me.txtClass, System.Windows.Forms.HelpNavigator.Topic)
        Me.txtClass.Location = New System.Drawing.Point(74, 56)
        Me.txtClass.MaxLength = 0
        Me.txtClass.Name = "txtClass"
        Me.txtClass.ReadOnly = True
        Me.txtClass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SyraLioHelpProvider.SetShowHelp(Me.txtClass, True)
        Me.txtClass.Size = New System.Drawing.Size(206, 13)
        Me.txtClass.TabIndex = 6
        Me.txtClass.TabStop = False
        '
        'lblClass
        '
        Me.lblClass.BackColor = System.Drawing.SystemColors.Control
        Me.lblClass.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblClass.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SyraLioHelpProvider.SetHelpKeyword(Me.lblClass, "HelpCapture_Form_frmCaptureWindowSelection.htm#frmCaptureWindowSelection_lblClass")
        Me.SyraLioHelpProvider.SetHelpNavigator(Me.lblClass, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblClass.Location = New System.Drawing.Point(8, 56)
        Me.lblClass.Name = "lblClass"
        Me.lblClass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SyraLioHelpProvider.SetShowHelp(Me.lblClass, True)
        Me.lblClass.Size = New System.Drawing.Size(63, 17)
        Me.lblClass.TabIndex = 11
        Me.lblClass.Text = "Class:"
        '
        'lblCaption
        '
        Me.lblCaption.BackColor = System.Drawing.SystemColors.Control
        Me.lblCaption.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCaption.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SyraLioHelpProvider.SetHelpKeyword(Me.lblCaption, "HelpCapture_Form_frmCaptureWindowSelection.htm#frmCaptureWindowSelection_lblCaptio" & _
                "n")
        Me.SyraLioHelpProvider.SetHelpNavigator(Me.lblCaption, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblCaption.Location = New System.Drawing.Point(8, 36)
        Me.lblCaption.Name = "lblCaption"
        Me.lblCaption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SyraLioHelpProvider.SetShowHelp(Me.lblCaption, True)
        Me.lblCaption.Size = New System.Drawing.Size(63, 17)
        Me.lblCaption.TabIndex = 10
        Me.lblCaption.Text = "Caption:"
        '
        'lblHandle
        '
        Me.lblHandle.BackColor = System.Drawing.SystemColors.Control
        Me.lblHandle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblHandle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SyraLioHelpProvider.SetHelpKeyword(Me.lblHandle, "HelpCapture_Form_frmCaptureWindowSelection.htm#frmCaptureWindowSelection_lblHandle" & _
                "")
        Me.SyraLioHelpProvider.SetHelpNavigator(Me.lblHandle, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblHandle.Location = New System.Drawing.Point(8, 16)
        Me.lblHandle.Name = "lblHandle"
        Me.lblHandle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SyraLioHelpProvider.SetShowHelp(Me.lblHandle, True)
        Me.lblHandle.Size = New System.Drawing.Size(63, 17)
        Me.lblHandle.TabIndex = 9
        Me.lblHandle.Text = "Handle:"
        '
        'tmMouseTracking
        '
        Me.tmMouseTracking.Enabled = True
        '
        'cmdCapture
        '
        Me.cmdCapture.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCapture.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCapture.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCapture.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SyraLioHelpProvider.SetHelpKeyword(Me.cmdCapture, "HelpCapture_Form_frmCaptureWindowSelection.htm#frmCaptureWindowSelection_cmdCaptur" & _
                "e")
        Me.SyraLioHelpProvider.SetHelpNavigator(Me.cmdCapture, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdCapture.Location = New System.Drawing.Point(51, 284)
        Me.cmdCapture.Name = "cmdCapture"
        Me.cmdCapture.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SyraLioHelpProvider.SetShowHelp(Me.cmdCapture, True)
        Me.cmdCapture.Size = New System.Drawing.Size(76, 31)
        Me.cmdCapture.TabIndex = 2
        Me.cmdCapture.Text = "Capture"
        Me.cmdCapture.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SyraLioHelpProvider.SetHelpKeyword(Me.cmdCancel, "HelpCapture_Form_frmCaptureWindowSelection.htm#frmCaptureWindowSelection_cmdCancel")
        Me.SyraLioHelpProvider.SetHelpNavigator(Me.cmdCancel, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdCancel.Location = New System.Drawing.Point(135, 284)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SyraLioHelpProvider.SetShowHelp(Me.cmdCancel, True)
        Me.cmdCancel.Size = New System.Drawing.Size(76, 31)
        Me.cmdCancel.TabIndex = 0
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SyraLioHelpProvider.SetHelpKeyword(Me.cmdHelp, "HelpCapture_Form_frmCaptureWindowSelection.htm#frmCaptureWindowSelection_cmdHelp")
        Me.SyraLioHelpProvider.SetHelpNavigator(Me.cmdHelp, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdHelp.Location = New System.Drawing.Point(219, 284)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SyraLioHelpProvider.SetShowHelp(Me.cmdHelp, True)
        Me.cmdHelp.Size = New System.Drawing.Size(76, 31)
        Me.cmdHelp.TabIndex = 1
        Me.cmdHelp.Text = "Help"
        Me.cmdHelp.UseVisualStyleBackColor = False
        '
        'lblInfo
        '
        Me.lblInfo.BackColor = System.Drawing.SystemColors.Control
        Me.lblInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SyraLioHelpProvider.SetHelpKeyword(Me.lblInfo, "HelpCapture_Form_frmCaptureWindowSelection.htm#frmCaptureWindowSelection_lblInfo")
        Me.SyraLioHelpProvider.SetHelpNavigator(Me.lblInfo, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblInfo.Location = New System.Drawing.Point(8, 8)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SyraLioHelpProvider.SetShowHelp(Me.lblInfo, True)
        Me.lblInfo.Size = New System.Drawing.Size(294, 33)
        Me.lblInfo.TabIndex = 5
        Me.lblInfo.Text = "Move cursor: set initial capture position" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Drag borders: refine area you want to capture" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Press PrtScn: capture selected " & _
            "area" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Press Esc: abort capture"
        '
        'tmWait
        '
        Me.tmWait.Interval = 200
        '
        'SyraLioHelpProvider
        '
        Me.SyraLioHelpProvider.HelpNamespace = "HelpCapture.chm"
        '
        'frmCaptureWindowSelection
        '
        Me.AcceptButton = Me.cmdCapture
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(308, 320)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.cmdCapture)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.lblInfo)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.SyraLioHelpProvider.SetHelpKeyword(Me, "HelpCapture_Form_frmCaptureWindowSelection.htm")
        Me.SyraLioHelpProvider.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(184, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCaptureWindowSelection"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SyraLioHelpProvider.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Capture Window"
        Me.TopMost = True
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tmWait As System.Windows.Forms.Timer
    Public WithEvents txtState As System.Windows.Forms.TextBox
    Public WithEvents lblState As System.Windows.Forms.Label
    Friend WithEvents SyraLioHelpProvider As System.Windows.Forms.HelpProvider
#End Region
End Class
