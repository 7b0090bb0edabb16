<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRectangleSelectionBorder
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.picRectangle = New System.Windows.Forms.PictureBox()
        Me.ToolTipPoint = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTipNote = New System.Windows.Forms.ToolTip(Me.components)
        Me.SyraLioHelpProvider = New System.Windows.Forms.HelpProvider()
        CType(Me.picRectangle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picRectangle
        '
        Me.picRectangle.BackColor = System.Drawing.Color.LightSalmon
        Me.picRectangle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SyraLioHelpProvider.SetHelpKeyword(Me.picRectangle, "HelpCapture_Form_frmRectangleSelectionBorder.htm#frmRectangleSelectionBorder_picR" & _
                "ectangle")
        Me.SyraLioHelpProvider.SetHelpNavigator(Me.picRectangle, System.Windows.Forms.HelpNavigator.Topic)
        Me.picRectangle.Location = New System.Drawing.Point(0, 0)
        Me.picRectangle.Name = "picRectangle"
        Me.SyraLioHelpProvider.SetShowHelp(Me.picRectangle, True)
        Me.picRectangle.Size = New System.Drawing.Size(84, 90)
        Me.picRectangle.TabIndex = 0
        Me.picRectangle.TabStop = False
        Me.picRectangle.Visible = False
        '
        'ToolTipPoint
        '
        Me.ToolTipPoint.ForeColor = System.Drawing.Color.OrangeRed
        '
        'SyraLioHelpProvider
        '
        Me.SyraLioHelpProvider.HelpNamespace = "HelpCapture.chm"
        '
        'frmRectangleSelectionBorder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 266)
        Me.ControlBox = False
        Me.Controls.Add(Me.picRectangle)
        Me.Cursor = System.Windows.Forms.Cursors.Cross
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.SyraLioHelpProvider.SetHelpKeyword(Me, "HelpCapture_Form_frmRectangleSelectionBorder.htm")
        Me.SyraLioHelpProvider.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRectangleSelectionBorder"
        Me.Opacity = 0.35R
        Me.SyraLioHelpProvider.SetShowHelp(Me, True)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.TopMost = True
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.picRectangle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picRectangle As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTipPoint As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTipNote As System.Windows.Forms.ToolTip
    Friend WithEvents SyraLioHelpProvider As System.Windows.Forms.HelpProvider
End Class
