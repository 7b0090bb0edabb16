<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgress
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
        Me.picProgress = New System.Windows.Forms.PictureBox()
        Me.SyraLioHelpProvider = New System.Windows.Forms.HelpProvider()
        CType(Me.picProgress, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picProgress
        '
        Me.picProgress.BackColor = System.Drawing.Color.Yellow
        Me.picProgress.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SyraLioHelpProvider.SetHelpKeyword(Me.picProgress, "HelpCapture_Form_frmProgress.htm#frmProgress_picProgress")
        Me.SyraLioHelpProvider.SetHelpNavigator(Me.picProgress, System.Windows.Forms.HelpNavigator.Topic)
        Me.picProgress.Location = New System.Drawing.Point(0, 0)
        Me.picProgress.Name = "picProgress"
        Me.SyraLioHelpProvider.SetShowHelp(Me.picProgress, True)
        Me.picProgress.Size = New System.Drawing.Size(84, 90)
        Me.picProgress.TabIndex = 1
        Me.picProgress.TabStop = False
        '
        'SyraLioHelpProvider
        '
        Me.SyraLioHelpProvider.HelpNamespace = "HelpCapture.chm"
        '
        'frmProgress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(292, 266)
        Me.ControlBox = False
        Me.Controls.Add(Me.picProgress)
        Me.Cursor = System.Windows.Forms.Cursors.Cross
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.SyraLioHelpProvider.SetHelpKeyword(Me, "HelpCapture_Form_frmProgress.htm")
        Me.SyraLioHelpProvider.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProgress"
        Me.Opacity = 0.35R
        Me.SyraLioHelpProvider.SetShowHelp(Me, True)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TopMost = True
        CType(Me.picProgress, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picProgress As System.Windows.Forms.PictureBox
    Friend WithEvents SyraLioHelpProvider As System.Windows.Forms.HelpProvider
End Class
