<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfo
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.chkDoNotShow = New System.Windows.Forms.CheckBox
        Me.lblInfo = New System.Windows.Forms.Label
        Me.CNetHelpProvider = New System.Windows.Forms.HelpProvider
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnOK, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnHelp, 1, 0)
        Me.CNetHelpProvider.SetHelpKeyword(Me.TableLayoutPanel1, "HelpCapture_Form_frmInfo.htm#frmInfo_TableLayoutPanel1")
        Me.CNetHelpProvider.SetHelpNavigator(Me.TableLayoutPanel1, System.Windows.Forms.HelpNavigator.Topic)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(111, 81)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.CNetHelpProvider.SetShowHelp(Me.TableLayoutPanel1, True)
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(127, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CNetHelpProvider.SetHelpKeyword(Me.btnOK, "HelpCapture_Form_frmInfo.htm#frmInfo_btnOK")
        Me.CNetHelpProvider.SetHelpNavigator(Me.btnOK, System.Windows.Forms.HelpNavigator.Topic)
        Me.btnOK.Location = New System.Drawing.Point(3, 3)
        Me.btnOK.Name = "btnOK"
        Me.CNetHelpProvider.SetShowHelp(Me.btnOK, True)
        Me.btnOK.Size = New System.Drawing.Size(57, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CNetHelpProvider.SetHelpKeyword(Me.btnHelp, "HelpCapture_Form_frmInfo.htm#frmInfo_btnHelp")
        Me.CNetHelpProvider.SetHelpNavigator(Me.btnHelp, System.Windows.Forms.HelpNavigator.Topic)
        Me.btnHelp.Location = New System.Drawing.Point(66, 3)
        Me.btnHelp.Name = "btnHelp"
        Me.CNetHelpProvider.SetShowHelp(Me.btnHelp, True)
        Me.btnHelp.Size = New System.Drawing.Size(58, 23)
        Me.btnHelp.TabIndex = 1
        Me.btnHelp.Text = "Help"
        '
        'chkDoNotShow
        '
        Me.chkDoNotShow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CNetHelpProvider.SetHelpKeyword(Me.chkDoNotShow, "HelpCapture_Form_frmInfo.htm#frmInfo_chkDoNotShow")
        Me.CNetHelpProvider.SetHelpNavigator(Me.chkDoNotShow, System.Windows.Forms.HelpNavigator.Topic)
        Me.chkDoNotShow.Location = New System.Drawing.Point(6, 80)
        Me.chkDoNotShow.Name = "chkDoNotShow"
        Me.CNetHelpProvider.SetShowHelp(Me.chkDoNotShow, True)
        Me.chkDoNotShow.Size = New System.Drawing.Size(97, 33)
        Me.chkDoNotShow.TabIndex = 1
        Me.chkDoNotShow.Text = "Don't show this again"
        Me.chkDoNotShow.UseVisualStyleBackColor = True
        '
        'lblInfo
        '
        Me.CNetHelpProvider.SetHelpKeyword(Me.lblInfo, "HelpCapture_Form_frmInfo.htm#frmInfo_lblInfo")
        Me.CNetHelpProvider.SetHelpNavigator(Me.lblInfo, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblInfo.Location = New System.Drawing.Point(6, 6)
        Me.lblInfo.Name = "lblInfo"
        Me.CNetHelpProvider.SetShowHelp(Me.lblInfo, True)
        Me.lblInfo.Size = New System.Drawing.Size(228, 66)
        Me.lblInfo.TabIndex = 2
        Me.lblInfo.Text = "infotext"
        '
        'CNetHelpProvider
        '
        Me.CNetHelpProvider.HelpNamespace = "HelpCapture.chm"
        '
        'frmInfo
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(243, 115)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.chkDoNotShow)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.CNetHelpProvider.SetHelpKeyword(Me, "HelpCapture_Form_frmInfo.htm")
        Me.CNetHelpProvider.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInfo"
        Me.CNetHelpProvider.SetShowHelp(Me, True)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "How to Capture a Window"
        Me.TopMost = True
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents chkDoNotShow As System.Windows.Forms.CheckBox
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents CNetHelpProvider As System.Windows.Forms.HelpProvider
End Class
