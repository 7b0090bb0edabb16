<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmListViewer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmListViewer))
        Me.ListViewerControl = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CNetHelpProvider = New System.Windows.Forms.HelpProvider()
        Me.SuspendLayout()
        '
        'ListViewerControl
        '
        Me.ListViewerControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ListViewerControl.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListViewerControl.FullRowSelect = True
        Me.ListViewerControl.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.CNetHelpProvider.SetHelpKeyword(Me.ListViewerControl, "HelpCapture_Form_frmListViewer.htm#frmListViewer_ListViewerControl")
        Me.CNetHelpProvider.SetHelpNavigator(Me.ListViewerControl, System.Windows.Forms.HelpNavigator.Topic)
        Me.ListViewerControl.HideSelection = False
        Me.ListViewerControl.Location = New System.Drawing.Point(0, 0)
        Me.ListViewerControl.Name = "ListViewerControl"
        Me.ListViewerControl.ShowGroups = False
        Me.CNetHelpProvider.SetShowHelp(Me.ListViewerControl, True)
        Me.ListViewerControl.Size = New System.Drawing.Size(390, 332)
        Me.ListViewerControl.TabIndex = 0
        Me.ListViewerControl.UseCompatibleStateImageBehavior = False
        Me.ListViewerControl.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 383
        '
        'CNetHelpProvider
        '
        Me.CNetHelpProvider.HelpNamespace = "HelpCapture.chm"
        '
        'frmListViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(389, 331)
        Me.Controls.Add(Me.ListViewerControl)
        Me.CNetHelpProvider.SetHelpKeyword(Me, "HelpCapture_Form_frmListViewer.htm")
        Me.CNetHelpProvider.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmListViewer"
        Me.CNetHelpProvider.SetShowHelp(Me, True)
        Me.Text = "List Viewer - drag and drop items onto your editor"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListViewerControl As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CNetHelpProvider As System.Windows.Forms.HelpProvider
End Class
