Option Explicit On
Option Infer Off

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ExtraTextMenuItemDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdExtraTextDelete As System.Windows.Forms.Button
    Friend WithEvents cmdExtraTextEdit As System.Windows.Forms.Button
    Friend WithEvents cmdExtraTextAdd As System.Windows.Forms.Button
    Friend WithEvents CaptureParametersMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CaptureParametersMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CaptureParametersMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CaptureParametersMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CaptureParametersMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CaptureParametersMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CaptureParametersMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CaptureParametersMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExtraTextsToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbtnExtraTextAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnExtraTextEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnExtraTextDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtTextEditor As System.Windows.Forms.TextBox
    Friend WithEvents txtImageEditor As System.Windows.Forms.TextBox
    Friend WithEvents hkcHotkeyImageToClipboard As HelpCapture.HotkeyControl
    Friend WithEvents lblHotkeyImageToClipboard As System.Windows.Forms.Label
    Friend WithEvents LabelInfoHotkeys As System.Windows.Forms.Label
    Friend WithEvents LabelInfoResize As System.Windows.Forms.Label
    Friend WithEvents LabelInfoStore As System.Windows.Forms.Label
    Friend WithEvents LabelInfoRootFolder As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents LabelInfoEditor As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents LabelInfoStylesheet As System.Windows.Forms.Label
    Friend WithEvents LabelInfoExtraTexts As System.Windows.Forms.Label
    Friend WithEvents LabelInfoLicense As System.Windows.Forms.Label
    Friend WithEvents LabelInfoBuyLicense As System.Windows.Forms.Label
    Friend WithEvents LinkLabelLicense As System.Windows.Forms.LinkLabel
    Friend WithEvents SyraLioHelpProvider As System.Windows.Forms.HelpProvider
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents cmdSelect As System.Windows.Forms.Button

    ' Name of this module for Error handling
    Private Const mcstrModuleName As String = "frmOptions"

    ''' <summary>
    ''' The explicit False matches the Boolean default. It is reset only when a new form instance is
    ''' created.
    ''' </summary>
    Private TextBoxEscape As Boolean = False

    Private lvItem As ListViewItem
    ''' <summary>
    ''' Boolean fields default to False, so every new form instance starts with all of these flags
    ''' cleared, and nothing in this declaration sets them.
    ''' </summary>
    Private mfDirty As Boolean
    Private mfExtraTextsDirty As Boolean
    Private mfLicenseInfoDirty As Boolean
    Private mfFormIsLoaded As Boolean
    Private mfCodeExecuted As Boolean

    ''' <summary>
    ''' This is the Microsoft.VisualBasic Collection, which is 1-based. With three folders stored,
    ''' valid indexes run from 1 to 3, not 0 to 2. Adding an item under a key that is already
    ''' present throws. Each form instance starts with its own empty collection.
    ''' </summary>
    Private mRecentFolders As New Collection

    ''' <summary>
    ''' Code that uses any of the controls declared above belongs after the InitializeComponent
    ''' call, not before it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base Form cleanup still runs even if disposing the
        ' component container throws.
        Try
            ' disposing is False when this runs from the finalizer, and other managed objects must
            ' not be touched then, so the container is only disposed on an explicit Dispose. The
            ' field stays Nothing unless something assigns it, hence the check.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base call comes last, so the container's components are released before the form
            ' itself.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
