' Runs as a hidden tray form that starts window or rectangle screen captures from system-wide
' hotkeys or from the tray menu. Load checks the data files, reads the four hotkeys from the
' options file, registers them with this form's handle, shows the tray icon and then hides the
' form. A WM_HOTKEY message in WndProc and a click on a menu item both do the same two steps: they
' set AppSettings.CaptureAction_Session and then call RunCapture with the kind chosen in the menu.
' RunCapture uses mBusy and swaps in an empty tray menu so that only one capture runs at a time.
' The options dialog runs in a busy state with the hotkeys unregistered, and the hotkeys are read
' and registered again once it closes.
Option Strict On
Option Explicit On

Imports ConfigManager
Imports ExceptionManager
Imports System.IO
Imports System.Globalization
Imports System.Reflection
Imports System.Threading

Friend Class frmScreenCapture

    Private Const mcstrModuleName As String = "frmScreenCapture"

    ''' <summary>
    ''' Ids passed to RegisterHotkey that come back as the WParam of WM_HOTKEY. They must stay
    ''' distinct so that WndProc can tell the hotkeys apart, and UnregHotkeys frees the same ids.
    ''' </summary>
    Private Const mcHotkeyCaptureImageId As Integer = 100
    Private Const mcHotkeyGenerateDocumentId As Integer = 200
    Private Const mcHotkeyDragDropCapturedItemsId As Integer = 300
    Private Const mcHotkeyImageToClipboardId As Integer = 400

    ''' <summary>
    ''' Selects both the id in RegHotkey and the option string in GetHotkey, so these two Select
    ''' blocks must cover the same members.
    ''' </summary>
    Private Enum HotkeyKind
        hchkGenerateDocument
        hchkDragDropCapturedItems
        hchkCaptureImage
        hchkImageToClipboard
    End Enum

    ''' <summary>
    ''' Each hotkey is kept as a key part and a modifier part. A key part of Keys.None (0) means no
    ''' hotkey is configured, and RegHotkeys then skips registration.
    ''' </summary>
    Private mHotkeyCaptureImage As Keys
    Private mHotkeyModifiersCaptureImage As Keys
    Private mHotkeyGenerateDocument As Keys
    Private mHotkeyModifiersGenerateDocument As Keys
    Private mHotkeyDragDropCapturedItems As Keys
    Private mHotkeyModifiersDragDropCapturedItems As Keys
    Private mHotkeyImageToClipboard As Keys
    Private mHotkeyModifiersImageToClipboard As Keys

    Private Enum kocKindOfCapture
        kocWindow
        kocRectangle
    End Enum
    ''' <summary>
    ''' Starts as window capture, which matches mnuCaptureWindow being checked in Load.
    ''' </summary>
    Private mKindOfCapture As kocKindOfCapture = kocKindOfCapture.kocWindow

    ''' <summary>
    ''' An empty menu that Busy assigns to the tray icon, so a click during a capture or in the
    ''' options dialog offers no commands.
    ''' </summary>
    Private dummy As New ContextMenuStrip
    Private mBusy As Boolean

    ''' <summary>
    ''' A popup window (WS_POPUP), which no window manager frames: hidden as soon as it is shown,
    ''' it leaves no empty frame on screen.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            cp.Style = cp.Style Or &H80000000
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' Handles WM_HOTKEY and then passes every message, hotkey or not, to the base WndProc.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Const WM_HOTKEY As Integer = &H312
        Select Case m.Msg
            Case WM_HOTKEY
                ' The WParam holds the id given to RegisterHotkey. An unknown id falls through the
                ' Select and nothing happens.
                Select Case CInt(m.WParam)
                    Case mcHotkeyImageToClipboardId
                        AppSettings.CaptureAction_Session = AppSettings.CaptureActionKind.hccakImageToClipboard
                        RunCapture(mKindOfCapture)
                    Case mcHotkeyCaptureImageId
                        AppSettings.CaptureAction_Session = AppSettings.CaptureActionKind.hccakCaptureImage
                        RunCapture(mKindOfCapture)
                    Case mcHotkeyGenerateDocumentId
                        AppSettings.CaptureAction_Session = AppSettings.CaptureActionKind.hccakGenerateDocument
                        RunCapture(mKindOfCapture)
                    Case mcHotkeyDragDropCapturedItemsId
                        AppSettings.CaptureAction_Session = AppSettings.CaptureActionKind.hccakDragDropCapturedItems
                        RunCapture(mKindOfCapture)
                End Select
        End Select
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Turns a Keys modifier combination into the MOD_ bitmask that RegisterHotKey expects (Alt 1,
    ''' Control 2, Shift 4, sums for combinations). For example, Shift Or Control gives 6.
    ''' Keys.None, or any combination not listed, leaves hotkeyModifierId at 0, so the key is
    ''' registered without modifiers.
    ''' </summary>
    Private Sub RegHotkey(ByVal Hotkey As Keys, _
                          ByVal HotkeyModifiers As Keys, _
                          ByVal WhatHotkey As HotkeyKind)
        Dim keyID As Integer
        Dim hotkeyModifierId As Integer
        Select Case HotkeyModifiers
            Case Keys.Alt
                hotkeyModifierId = 1
            Case Keys.Control
                hotkeyModifierId = 2
            Case Keys.Shift
                hotkeyModifierId = 4
            Case Keys.Control Or Keys.Alt
                hotkeyModifierId = 3
            Case Keys.Shift Or Keys.Alt
                hotkeyModifierId = 5
            Case Keys.Shift Or Keys.Control
                hotkeyModifierId = 6
            Case Keys.Shift Or Keys.Control Or Keys.Alt
                hotkeyModifierId = 7
        End Select
        Select Case WhatHotkey
            Case HotkeyKind.hchkCaptureImage
                keyID = mcHotkeyCaptureImageId
            Case HotkeyKind.hchkGenerateDocument
                keyID = mcHotkeyGenerateDocumentId
            Case HotkeyKind.hchkDragDropCapturedItems
                keyID = mcHotkeyDragDropCapturedItemsId
            Case HotkeyKind.hchkImageToClipboard
                keyID = mcHotkeyImageToClipboardId
        End Select
        ' The handle belongs to this form, so WM_HOTKEY for this id arrives in the WndProc above.
        User32.RegisterHotkey(Me.Handle, keyID, hotkeyModifierId, CInt(Hotkey))
    End Sub

    Private Sub frmScreenCapture_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Both data files must be in place before anything reads options; on failure the form
        ' closes before hotkeys or the tray icon exist. The close is queued until the form is
        ' shown: Mono cannot close this minimized form while it is still loading.
        If Not VerifyAppDataFiles() Then
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
            Exit Sub
        End If

        UnhandledExceptionManager.AddHandler()

        AppSettings.StandAloneMode = True

        Me.Icon = My.Resources.icoCamera16

        ' The hotkeys are read from the options first; RegHotkeys also replaces the designer's
        ' menu shortcut keys with them.
        GetHotkeys()
        RegHotkeys()
        AddIconToTray()

        ' These two items work as a radio pair: each Click handler unchecks the other one, and the
        ' CheckedChanged handlers update mKindOfCapture.
        mnuCaptureRectangle.CheckOnClick = True
        mnuCaptureWindow.CheckOnClick = True
        mnuCaptureWindow.Checked = True

        ' Hidden once shown: Mono shows the form after Load whatever Load sets, and honours
        ' Opacity only under a compositing window manager.
        Me.BeginInvoke(New MethodInvoker(AddressOf Me.Hide))
    End Sub

    Private Sub AddIconToTray()
        With Me.NotifyIcon1
            .Icon = Me.Icon
            .ContextMenuStrip = Me.ContextMenuStrip1
            .Visible = True
            .Text = AppSettings.AppProduct
        End With
    End Sub


    ''' <summary>
    ''' For UserClosing the form is only hidden and its hotkeys stay registered. For any other close
    ''' reason the hotkeys are unregistered.
    ''' </summary>
    Private Sub frmScreenCapture_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As FormClosingEventArgs) Handles MyBase.FormClosing

        Dim Cancel As Boolean = eventArgs.Cancel
        Select Case eventArgs.CloseReason
            Case CloseReason.UserClosing
                Me.Visible = False
                Cancel = True
        End Select
        If Not Cancel Then
            UnregHotkeys()
        End If

    End Sub

#Region "utilities"
    ''' <summary>
    ''' While the dialog is open, mBusy is set, the tray has the empty menu and no hotkey is
    ''' registered. Afterwards the options are read again, so changed hotkeys take effect without a
    ''' restart.
    ''' </summary>
    Public Sub mnuCaptureOptions_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOptions.Click
        Dim frmOptionsVar As frmOptions
        Busy(True)
        GetHotkeys()
        UnregHotkeys()
        frmOptionsVar = New frmOptions
        frmOptionsVar.ShowDialog()
        frmOptionsVar.Dispose()
        GetHotkeys()
        RegHotkeys()
        Busy(False)
    End Sub

    ''' <summary>
    ''' Reads the four hotkeys from the options file into the hotkey fields.
    ''' </summary>
    Private Sub GetHotkeys()
        ' The options file is opened once and shared by the four reads.
        Dim lOptions As ConfigManager.Options = ConfigManager.Options.Open(AppSettings.OptionsFile)
        GetHotkey(lOptions, HotkeyKind.hchkCaptureImage, mHotkeyCaptureImage, mHotkeyModifiersCaptureImage)
        GetHotkey(lOptions, HotkeyKind.hchkDragDropCapturedItems, mHotkeyDragDropCapturedItems, mHotkeyModifiersDragDropCapturedItems)
        GetHotkey(lOptions, HotkeyKind.hchkGenerateDocument, mHotkeyGenerateDocument, mHotkeyModifiersGenerateDocument)
        GetHotkey(lOptions, HotkeyKind.hchkImageToClipboard, mHotkeyImageToClipboard, mHotkeyModifiersImageToClipboard)
    End Sub

    ''' <summary>
    ''' Parses an option string such as "Ctrl+F5" by splitting it on "+". The last token is the key,
    ''' and the tokens before it are joined again with "+" to form the modifiers. Tracing "Ctrl+F5":
    ''' strKeys is {"Ctrl","F5"}, hotkey becomes Keys.F5, and "Ctrl" becomes "Control" and then
    ''' Keys.Control. An empty option exits early and leaves both ByRef fields at their earlier
    ''' values.
    ''' </summary>
    Private Sub GetHotkey(ByVal options As ConfigManager.Options, _
                          ByVal whatHotkey As HotkeyKind, _
                          ByRef hotkey As Keys, _
                          ByRef hotkeyModifiers As Keys)
        Dim strHotkey As String = String.Empty
        Select Case whatHotkey
            Case HotkeyKind.hchkCaptureImage
                strHotkey = options.HotkeysConfig.CaptureImage
            Case HotkeyKind.hchkDragDropCapturedItems
                strHotkey = options.HotkeysConfig.DragDropCapturedItems
            Case HotkeyKind.hchkGenerateDocument
                strHotkey = options.HotkeysConfig.GenerateDocument
            Case HotkeyKind.hchkImageToClipboard
                strHotkey = options.HotkeysConfig.ImageToClipboard
        End Select
        If strHotkey.Length = 0 Then
            Exit Sub
        End If
        Dim keysConverter As KeysConverter = New KeysConverter
        Dim strKeys As String() = strHotkey.Split(New String() {"+"}, StringSplitOptions.RemoveEmptyEntries)
        hotkey = CType(keysConverter.ConvertFromString(strKeys(strKeys.Length - 1)), Keys)
        ' A plain key has no modifiers, whatever the hotkey had before.
        hotkeyModifiers = Keys.None
        If strKeys.Length > 1 Then
            ' LCID 1033 is en-US. The UI culture is switched to it for the conversion so that
            ' KeysConverter reads English modifier names, and it is restored afterwards.
            Dim previousUICulture As CultureInfo = Thread.CurrentThread.CurrentUICulture
            Thread.CurrentThread.CurrentUICulture = CultureInfo.GetCultureInfo(1033)
            Dim strModifiers As String = String.Empty
            Dim i As Integer
            For i = 0 To strKeys.Length - 2
                If i > 0 Then
                    strModifiers += "+"
                End If
                strModifiers += strKeys(i)
            Next i
            ' "Strg" is the German label for Control. The comparison is made only against the
            ' whole modifier part, so it applies only when that one word is the only modifier.
            If strModifiers.ToLower = "strg" Or strModifiers.ToLower = "ctrl" Then
                strModifiers = "Control"
            End If
            hotkeyModifiers = CType(keysConverter.ConvertFromString(strModifiers), Keys)
            Thread.CurrentThread.CurrentUICulture = previousUICulture
        End If
    End Sub

    ''' <summary>
    ''' Unchecks the partner item and then shows the menu again with AutoClose restored, because the
    ''' MouseDown handler turned AutoClose off to keep the menu open during the click.
    ''' </summary>
    Private Sub mnuCaptureRectangle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCaptureRectangle.Click
        mnuCaptureWindow.Checked = Not mnuCaptureRectangle.Checked
        NotifyIcon1.ContextMenuStrip.AutoClose = True
        NotifyIcon1.ContextMenuStrip.Show()
    End Sub

    ''' <summary>
    ''' Acts only when the item becomes checked. The CheckedChanged event of the item being
    ''' unchecked does nothing, so mKindOfCapture follows whichever item is checked.
    ''' </summary>
    Private Sub mnuCaptureRectangle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCaptureRectangle.CheckedChanged
        If mnuCaptureRectangle.Checked Then
            mKindOfCapture = kocKindOfCapture.kocRectangle
        End If
    End Sub

    Private Sub mnuCaptureRectangle_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mnuCaptureRectangle.MouseDown
        NotifyIcon1.ContextMenuStrip.AutoClose = False
    End Sub
    Private Sub mnuCaptureWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCaptureWindow.Click
        mnuCaptureRectangle.Checked = Not mnuCaptureWindow.Checked
        NotifyIcon1.ContextMenuStrip.AutoClose = True
        NotifyIcon1.ContextMenuStrip.Show()
    End Sub

    Private Sub mnuCaptureWindow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCaptureWindow.CheckedChanged
        If mnuCaptureWindow.Checked Then
            mKindOfCapture = kocKindOfCapture.kocWindow
        End If
    End Sub

    Private Sub mnuCaptureWindow_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mnuCaptureWindow.MouseDown
        NotifyIcon1.ContextMenuStrip.AutoClose = False
    End Sub

    Public Sub mnuExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExit.Click
        ' The tray icon goes first: Mono's NotifyIcon otherwise tries to remove it once the display
        ' is gone, and the program ends with an error.
        NotifyIcon1.Visible = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' The flag stops new captures, and the menu swap hides the tray commands. Both are undone by
    ''' calling Busy(False).
    ''' </summary>
    Private Sub Busy(ByVal value As Boolean)
        mBusy = value
        If value Then
            NotifyIcon1.ContextMenuStrip = dummy
        Else
            NotifyIcon1.ContextMenuStrip = ContextMenuStrip1
        End If
    End Sub
    ''' <summary>
    ''' A hotkey or menu click that arrives while busy is dropped, not queued.
    ''' </summary>
    Private Sub RunCapture(ByVal KindOfCapture As kocKindOfCapture)
        If mBusy Then Exit Sub
        Busy(True)

        ' Finally gives the tray its menu back also when the capture ends in the error report.
        Try
            Select Case KindOfCapture
                Case kocKindOfCapture.kocRectangle
                    CaptureRectangle()
                Case kocKindOfCapture.kocWindow
                    CaptureSelectedWindow()
            End Select
        Finally
            Busy(False)
        End Try
    End Sub
    ''' <summary>
    ''' Differs from CaptureSelectedWindow only in Selection. The capture action was already put in
    ''' AppSettings.CaptureAction_Session by the caller of RunCapture.
    ''' </summary>
    Private Sub CaptureRectangle()
        Dim lCapture As New Capture
        With lCapture
            .DisplayAlerts = True
            .Selection = HelpCapture.Capture.stccSelection.stccRectangle
            .Execute()
        End With
    End Sub
    Private Sub CaptureSelectedWindow()
        Dim lCapture As New Capture
        With lCapture
            .DisplayAlerts = True
            .Selection = HelpCapture.Capture.stccSelection.stccWindow
            .Execute()
        End With
    End Sub

    ''' <summary>
    ''' Opens the menu for a mouse-up of any button, so on .NET a left click shows it as well.
    ''' </summary>
    Private Sub NotifyIcon1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseUp
        ShowMenu()
    End Sub

    Private Sub ShowMenu()
        Dim notifyIconType As System.Type = GetType(System.Windows.Forms.NotifyIcon)
        Dim minfo As System.Reflection.MethodInfo
        ' Get MethodInfo for ShowContextMenu and invoke this method. Mono's NotifyIcon has none;
        ' it shows the menu on a right click by itself.
        minfo = notifyIconType.GetMethod("ShowContextMenu", BindingFlags.Instance Or BindingFlags.NonPublic)
        If minfo IsNot Nothing Then minfo.Invoke(NotifyIcon1, Nothing)
    End Sub

    ''' <summary>
    ''' The animated GIF action can be started only from this menu item, because no hotkey maps to
    ''' it.
    ''' </summary>
    Private Sub mnuAnimatedGif_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAnimatedGif.Click
        AppSettings.CaptureAction_Session = AppSettings.CaptureActionKind.hccakAnimatedGIF
        RunCapture(mKindOfCapture)
    End Sub

    Private Sub mnuCaptureImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCaptureImage.Click
        AppSettings.CaptureAction_Session = AppSettings.CaptureActionKind.hccakCaptureImage
        RunCapture(mKindOfCapture)
    End Sub

    Private Sub mnuDragDropCapturedItems_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDragDropCapturedItems.Click
        AppSettings.CaptureAction_Session = AppSettings.CaptureActionKind.hccakDragDropCapturedItems
        RunCapture(mKindOfCapture)
    End Sub

    Private Sub mnuGenerateDocument_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGenerateDocument.Click
        AppSettings.CaptureAction_Session = AppSettings.CaptureActionKind.hccakGenerateDocument
        RunCapture(mKindOfCapture)
    End Sub

    Private Sub mnuImageToClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImageToClipboard.Click
        AppSettings.CaptureAction_Session = AppSettings.CaptureActionKind.hccakImageToClipboard
        RunCapture(mKindOfCapture)
    End Sub

    ''' <summary>
    ''' Registration is skipped when a key part is 0, but the menu shortcut is set in every case.
    ''' That way a removed hotkey also clears the shortcut text shown in the menu.
    ''' </summary>
    Private Sub RegHotkeys()
        If mHotkeyCaptureImage > 0 Then
            RegHotkey(mHotkeyCaptureImage, mHotkeyModifiersCaptureImage, HotkeyKind.hchkCaptureImage)
        End If
        SetShortcutKey(Me.mnuCaptureImage, mHotkeyModifiersCaptureImage Or mHotkeyCaptureImage)

        If mHotkeyGenerateDocument > 0 Then
            RegHotkey(mHotkeyGenerateDocument, mHotkeyModifiersGenerateDocument, HotkeyKind.hchkGenerateDocument)
        End If
        SetShortcutKey(Me.mnuGenerateDocument, mHotkeyModifiersGenerateDocument Or mHotkeyGenerateDocument)

        If mHotkeyDragDropCapturedItems > 0 Then
            RegHotkey(mHotkeyDragDropCapturedItems, mHotkeyModifiersDragDropCapturedItems, HotkeyKind.hchkDragDropCapturedItems)
        End If
        SetShortcutKey(Me.mnuDragDropCapturedItems, mHotkeyModifiersDragDropCapturedItems Or mHotkeyDragDropCapturedItems)

        If mHotkeyImageToClipboard > 0 Then
            RegHotkey(mHotkeyImageToClipboard, mHotkeyModifiersImageToClipboard, HotkeyKind.hchkImageToClipboard)
        End If
        SetShortcutKey(Me.mnuImageToClipboard, mHotkeyModifiersImageToClipboard Or mHotkeyImageToClipboard)
    End Sub

    ''' <summary>
    ''' ToolStripMenuItem.ShortcutKeys throws for combinations it does not accept, such as a plain
    ''' letter with no modifier. Such a hotkey stays registered globally and only loses its menu
    ''' shortcut.
    ''' </summary>
    Private Sub SetShortcutKey(ByVal MenuItem As ToolStripMenuItem, ByVal ShortcutKeys As Keys)
        Try
            MenuItem.ShortcutKeys = ShortcutKeys
        Catch ex As Exception
            MenuItem.ShortcutKeys = Keys.None
        End Try
    End Sub

    Private Sub mnuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp.Click
        OpenHelp()
    End Sub

    Private Sub OpenHelp()
        Dim strHelpFile As String
        strHelpFile = System.IO.Path.Combine(AppSettings.AppPath, "helpcapture.chm")
        ' The compiled help file is expected in the program folder and is opened through a file
        ' URL.
        Help.ShowHelp(Me, "file://" & strHelpFile)
    End Sub
    ''' <summary>
    ''' Frees all four ids, including any that RegHotkeys skipped.
    ''' </summary>
    Private Sub UnregHotkeys()
        User32.UnregisterHotkey(CInt(Me.Handle), mcHotkeyCaptureImageId)
        User32.UnregisterHotkey(CInt(Me.Handle), mcHotkeyGenerateDocumentId)
        User32.UnregisterHotkey(CInt(Me.Handle), mcHotkeyDragDropCapturedItemsId)
        User32.UnregisterHotkey(CInt(Me.Handle), mcHotkeyImageToClipboardId)
    End Sub

    ''' <summary>
    ''' The options file is created if it is missing before it is checked. Checking stops at the
    ''' first failure, so at most one message is shown.
    ''' </summary>
    Private Function VerifyAppDataFiles() As Boolean
        AppSettings.CreateOptionsFileIfNotExists()
        If Not VerifyAppDataFile(AppSettings.OptionsFile) Then
            Return False
        End If
        If Not VerifyAppDataFile(Path.Combine(AppSettings.AppDataFolder, "capture2tree.xsl")) Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' A missing file is copied from the program folder under the same file name. A file that
    ''' already exists is left as it is. If the copy fails, a message naming the source file is
    ''' shown and False is returned.
    ''' </summary>
    Private Function VerifyAppDataFile(ByVal FileName As String) As Boolean
        Dim ReturnValue As Boolean = True
        If Not System.IO.File.Exists(FileName) Then
            Try
                System.IO.File.Copy(Path.Combine(AppSettings.AppPath, Path.GetFileName(FileName)), FileName)
            Catch ex As Exception
                ReturnValue = False
                MessageBox.Show("File """ & Path.Combine(AppSettings.AppPath, Path.GetFileName(FileName)) & """ is missing." & vbCrLf & "Please reinstall Help Capture.", _
                                AppSettings.AppProduct, _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
            End Try
        End If
        Return ReturnValue
    End Function
#End Region

End Class
