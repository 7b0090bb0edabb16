<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmScreenCapture
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			Static fTerminateCalled As Boolean
			If Not fTerminateCalled Then
				fTerminateCalled = True
			End If
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuCaptureRectangle As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuCaptureWindow As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuTrayIconMenu As System.Windows.Forms.ToolStripMenuItem
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.mnuTrayIconMenu = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuCaptureRectangle = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuCaptureWindow = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem
		Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.mnuGenerateDocument = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuDragDropCapturedItems = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuCaptureImage = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuImageToClipboard = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuAnimatedGif = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuSep0 = New System.Windows.Forms.ToolStripSeparator
		Me.mnuSep1 = New System.Windows.Forms.ToolStripSeparator
		Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
		Me.mnuSep2 = New System.Windows.Forms.ToolStripSeparator
		Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
		Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
		Me.SyraLioHelpProvider = New System.Windows.Forms.HelpProvider
		Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
		Me.ContextMenuStrip1.SuspendLayout()
		Me.SuspendLayout()
		'
		'mnuTrayIconMenu
		'
		Me.mnuTrayIconMenu.Name = "mnuTrayIconMenu"
		Me.mnuTrayIconMenu.Size = New System.Drawing.Size(143, 22)
		Me.mnuTrayIconMenu.Text = "TrayIconMenu"
		Me.mnuTrayIconMenu.Visible = False
		'
		'mnuOptions
		'
		Me.mnuOptions.Name = "mnuOptions"
		Me.mnuOptions.Size = New System.Drawing.Size(263, 22)
		Me.mnuOptions.Text = "Options"
		'
		'mnuCaptureRectangle
		'
		Me.mnuCaptureRectangle.Name = "mnuCaptureRectangle"
		Me.mnuCaptureRectangle.Size = New System.Drawing.Size(263, 22)
		Me.mnuCaptureRectangle.Text = "Capture Rectangle"
		Me.mnuCaptureRectangle.Visible = False
		'
		'mnuCaptureWindow
		'
		Me.mnuCaptureWindow.Name = "mnuCaptureWindow"
		Me.mnuCaptureWindow.Size = New System.Drawing.Size(263, 22)
		Me.mnuCaptureWindow.Text = "Capture Window"
		Me.mnuCaptureWindow.Visible = False
		'
		'mnuExit
		'
		Me.mnuExit.Name = "mnuExit"
		Me.mnuExit.Size = New System.Drawing.Size(263, 22)
		Me.mnuExit.Text = "Exit"
		'
		'ContextMenuStrip1
		'
		Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGenerateDocument, Me.mnuDragDropCapturedItems, Me.mnuCaptureImage, Me.mnuImageToClipboard, Me.mnuAnimatedGif, Me.mnuSep0, Me.mnuCaptureWindow, Me.mnuCaptureRectangle, Me.mnuSep1, Me.mnuOptions, Me.mnuHelp, Me.mnuSep2, Me.mnuExit})
		Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
		Me.ContextMenuStrip1.Size = New System.Drawing.Size(264, 264)
		'
		'mnuGenerateDocument
		'
		Me.mnuGenerateDocument.Image = Global.HelpCapture.My.Resources.Resources.helppage16
		Me.mnuGenerateDocument.Name = "mnuGenerateDocument"
		Me.mnuGenerateDocument.ShortcutKeys = System.Windows.Forms.Keys.F10
		Me.mnuGenerateDocument.Size = New System.Drawing.Size(263, 22)
		Me.mnuGenerateDocument.Text = "Generate Document"
		'
		'mnuDragDropCapturedItems
		'
		Me.mnuDragDropCapturedItems.Image = Global.HelpCapture.My.Resources.Resources.captureviewer16
		Me.mnuDragDropCapturedItems.Name = "mnuDragDropCapturedItems"
		Me.mnuDragDropCapturedItems.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F10), System.Windows.Forms.Keys)
		Me.mnuDragDropCapturedItems.Size = New System.Drawing.Size(263, 22)
		Me.mnuDragDropCapturedItems.Text = "Drag Drop Captured Items "
		'
		'mnuCaptureImage
		'
		Me.mnuCaptureImage.Image = Global.HelpCapture.My.Resources.Resources.image16
		Me.mnuCaptureImage.Name = "mnuCaptureImage"
		Me.mnuCaptureImage.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F10), System.Windows.Forms.Keys)
		Me.mnuCaptureImage.Size = New System.Drawing.Size(263, 22)
		Me.mnuCaptureImage.Text = "Capture Image"
		'
		'mnuImageToClipboard
		'
		Me.mnuImageToClipboard.Image = Global.HelpCapture.My.Resources.Resources.imageonclipboard16
		Me.mnuImageToClipboard.Name = "mnuImageToClipboard"
		Me.mnuImageToClipboard.Size = New System.Drawing.Size(263, 22)
		Me.mnuImageToClipboard.Text = "Image to Clipboard"
		'
		'mnuAnimatedGif
		'
		Me.mnuAnimatedGif.Name = "mnuAnimatedGif"
		Me.mnuAnimatedGif.Size = New System.Drawing.Size(263, 22)
		Me.mnuAnimatedGif.Text = "Animated GIF"
		Me.mnuAnimatedGif.Visible = False
		'
		'mnuSep0
		'
		Me.mnuSep0.Name = "mnuSep0"
		Me.mnuSep0.Size = New System.Drawing.Size(260, 6)
		Me.mnuSep0.Visible = False
		'
		'mnuSep1
		'
		Me.mnuSep1.Name = "mnuSep1"
		Me.mnuSep1.Size = New System.Drawing.Size(260, 6)
		'
		'mnuHelp
		'
		Me.mnuHelp.Name = "mnuHelp"
		Me.mnuHelp.Size = New System.Drawing.Size(263, 22)
		Me.mnuHelp.Text = "Help"
		'
		'mnuSep2
		'
		Me.mnuSep2.Name = "mnuSep2"
		Me.mnuSep2.Size = New System.Drawing.Size(260, 6)
		'
		'ToolStripMenuItem1
		'
		Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
		Me.ToolStripMenuItem1.Size = New System.Drawing.Size(170, 22)
		Me.ToolStripMenuItem1.Text = "ToolStripMenuItem1"
		'
		'NotifyIcon1
		'
		Me.NotifyIcon1.BalloonTipText = " "
		'
		'SyraLioHelpProvider
		'
		Me.SyraLioHelpProvider.HelpNamespace = "HelpCapture.chm"
		'
		'frmScreenCapture
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(312, 251)
		Me.ControlBox = False
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.SyraLioHelpProvider.SetHelpKeyword(Me, "HelpCapture_Form_frmScreenCapture.htm")
		Me.SyraLioHelpProvider.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
		Me.Location = New System.Drawing.Point(4, 30)
		Me.Name = "frmScreenCapture"
		Me.Opacity = 0
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SyraLioHelpProvider.SetShowHelp(Me, True)
		Me.ShowInTaskbar = False
		Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
		Me.ContextMenuStrip1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
	Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuSep0 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents mnuCaptureImage As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuDragDropCapturedItems As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuSep2 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuGenerateDocument As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuSep1 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents mnuImageToClipboard As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents SyraLioHelpProvider As System.Windows.Forms.HelpProvider
	Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
	Friend WithEvents Timer1 As System.Windows.Forms.Timer
	Friend WithEvents mnuAnimatedGif As System.Windows.Forms.ToolStripMenuItem
#End Region
End Class
