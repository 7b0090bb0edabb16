Imports System.Linq
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Xsl

''' <summary>
''' The Options dialog as the tray menu opens it: frmOptions shown modally, driven through its
''' controls, closed with OK or Cancel; afterwards the options file and the app-data
''' capture2tree.xsl are read back.
''' </summary>
Public Class OptionsDialogTests

    ''' <summary>Texts of the message boxes the dialog raised (each is closed at once).</summary>
    Private ReadOnly mMessages As New List(Of String)

    ''' <summary>
    ''' Shows a new frmOptions modally and runs the action once it is shown; a dialog the action
    ''' leaves open is cancelled; a failure inside the action fails the test.
    ''' </summary>
    Private Sub RunDialog(action As Action(Of frmOptions))
        ' Any exception from the action is raised inside the modal loop of ShowDialog, so it is
        ' kept here and only thrown after the form and timer are disposed.
        Dim failure As Exception = Nothing
        ' ShowDialog pumps messages, so this 50 ms timer keeps ticking while the dialog is modal.
        ' Each tick closes any message box the dialog opened, which would otherwise block the
        ' test.
        Using form As New frmOptions, timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub() TestEnvironment.CloseMessageBoxes(mMessages)
            ' Shown fires once, inside the modal loop, after the controls exist. The action
            ' therefore drives a live dialog and can read its loaded values.
            AddHandler form.Shown, Sub()
                                       Try
                                           action(form)
                                       Catch ex As Exception
                                           failure = ex
                                       End Try
                                       ' If the action returns with the dialog still open (a
                                       ' failed assertion, or OK refused as in the licence test),
                                       ' this Cancel click ends ShowDialog; without it ShowDialog
                                       ' would never return.
                                       If form.Visible Then form.cmdCancel.PerformClick()
                                   End Sub
            ' The timer is started before ShowDialog because ShowDialog blocks until the dialog
            ' closes.
            timer.Start()
            form.ShowDialog()
        End Using
        ' The original exception is kept as the inner exception, and its message is copied, so the
        ' test report names the assertion that failed inside the dialog.
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>
    ''' Reads the file from disk rather than the AppSettings cache, so a test sees only what the
    ''' dialog actually wrote.
    ''' </summary>
    Private Shared Function SavedOptions() As ConfigManager.Options
        Return ConfigManager.Options.Open(AppSettings.OptionsFile)
    End Function

    <Fact>
    Public Sub Dialog_ShowsSavedOptions_OkSavesEdits_CancelDropsThem()
        TestEnvironment.ResetSettings()
        ' Kept after saving so that AutomaticNameEnabled can be flipped relative to it, whatever
        ' the default file holds.
        Dim options = SavedOptions()
        options.StoringConfig.TextFolder = "Texts"
        options.HotkeysConfig.CaptureImage = "Ctrl+Shift+F10"
        ' Saved before the dialog opens, so the checks below show the dialog loading from the
        ' file: "Images", "png" and "F10" are untouched defaults, while "Texts" and
        ' "Ctrl+Shift+F10" are these edits.
        options.Save(AppSettings.OptionsFile)

        RunDialog(Sub(f)
                      Assert.Equal("Images", f.txtDirToSaveImages.Text)
                      Assert.Equal("Texts", f.txtDirToSaveTexts.Text)
                      Assert.Equal("png", f.cboImageFormat.Text)
                      Assert.Equal("Ctrl+Shift+F10", f.hkcHotkeyCaptureImage.Text)
                      Assert.Equal("F10", f.hkcHotkeyGenerateDocument.Text)
                      Assert.Equal(0, f.TabControl1.SelectedIndex)
                      ' OK stays disabled until some control changes, so a dialog that is only
                      ' opened cannot save.
                      Assert.False(f.cmdOk.Enabled, "nothing changed yet")

                      ' As the user does: open the page, then edit it.
                      f.tsbStoring.PerformClick()
                      f.txtDirToSaveImages.Text = "Shots"
                      ' The combo gets focus before its value changes so that moving focus to OK
                      ' below leaves it and runs its validation.
                      f.cboImageFormat.Focus()
                      f.cboImageFormat.SelectedItem = "jpg"
                      ' Flipping the loaded value makes the check below hold whether the default
                      ' is on or off.
                      f.chkAutomaticName.Checked = Not options.StoringConfig.AutomaticNameEnabled
                      ' Leaving the combo for the OK button validates it, as a click on OK does.
                      f.cmdOk.Focus()
                      f.cmdOk.PerformClick()
                      ' OK hides the dialog once it has saved. A refused OK, as in the licence
                      ' test, would leave it visible.
                      Assert.False(f.Visible)
                  End Sub)

        ' Read only after RunDialog returns, when the dialog has closed and been disposed.
        Dim saved = SavedOptions()
        Assert.Equal("Shots", saved.StoringConfig.ImageFolder)
        Assert.Equal("jpg", saved.StoringConfig.ImageFormat)
        Assert.Equal(Not options.StoringConfig.AutomaticNameEnabled, saved.StoringConfig.AutomaticNameEnabled)
        ' TextFolder and CaptureImage were not touched in the dialog. Finding them unchanged shows
        ' that OK writes back all loaded options, not just the edited ones.
        Assert.Equal("Texts", saved.StoringConfig.TextFolder)
        Assert.Equal("Ctrl+Shift+F10", saved.HotkeysConfig.CaptureImage)

        ' Cancel leaves the file and the options the program uses as they were.
        RunDialog(Sub(f)
                      f.tsbStoring.PerformClick()
                      f.txtDirToSaveImages.Text = "Elsewhere"
                      f.cmdCancel.PerformClick()
                  End Sub)
        ' Both the file and the value AppSettings serves still hold the last OK'd folder, "Shots",
        ' not "Elsewhere".
        Assert.Equal("Shots", SavedOptions().StoringConfig.ImageFolder)
        Assert.Equal("Shots", AppSettings.ImageFolder)
    End Sub

    <Fact>
    Public Sub TakenHotkey_IsClearedWithMessage()
        TestEnvironment.ResetSettings()
        RunDialog(Sub(f)
                      ' Copying the text of another hotkey box (F10) makes this box refuse the
                      ' combination at once: its text and Hotkey are cleared, and one message is
                      ' raised.
                      f.hkcHotkeyCaptureImage.Text = f.hkcHotkeyGenerateDocument.Text
                      Assert.Equal("", f.hkcHotkeyCaptureImage.Text)
                      Assert.Equal(Keys.None, f.hkcHotkeyCaptureImage.Hotkey)
                      f.hkcHotkeyImageToClipboard.Text = "Ctrl+Shift+F11"
                      f.cmdOk.PerformClick()
                  End Sub)
        Assert.Contains(mMessages, Function(m) m.StartsWith("Hot key combination F10 is already in use"))
        ' Exactly one message shows that the later OK click raised none of its own.
        Assert.Equal(1, mMessages.Count)
        ' The refused box saves as an empty hotkey, while the other box's edit is still saved.
        Assert.Equal("", SavedOptions().HotkeysConfig.CaptureImage)
        Assert.Equal("Ctrl+Shift+F11", SavedOptions().HotkeysConfig.ImageToClipboard)
    End Sub

    <Fact>
    Public Sub InvalidLicence_KeepsDialogOpenAndOptionsUnsaved()
        TestEnvironment.ResetSettings()
        Dim closing, stayedOpen As Boolean
        RunDialog(Sub(f)
                      ' FormClosing marks any close attempt, including the Cancel click that
                      ' RunDialog makes after the action.
                      AddHandler f.FormClosing, Sub() closing = True
                      f.txtLicensedTo.Text = "Somebody"
                      f.txtLicenseCode.Text = "ABCD-1234"
                      ' A later edit elsewhere must not drop the licence check.
                      f.tsbStoring.PerformClick()
                      f.txtDirToSaveImages.Text = "Shots"
                      f.cmdOk.PerformClick()
                      ' Read inside the action, before RunDialog's own Cancel click closes the
                      ' form and sets closing.
                      stayedOpen = Not closing
                  End Sub)
        Assert.True(stayedOpen)
        ' The message uses a typographic apostrophe (U+2019). ChrW builds it, so the check does
        ' not depend on the source file's encoding.
        Assert.Contains(mMessages, Function(m) m.StartsWith("You don" & ChrW(&H2019) & "t have a valid license"))
        ' Still the default folder, so the refused OK saved nothing, not even the folder edit made
        ' after the licence fields.
        Assert.Equal("Images", SavedOptions().StoringConfig.ImageFolder)
    End Sub

    Private Shared Function ExtraTexts(f As frmOptions) As String()
        ' Each row becomes its text plus " [x]" or " [ ]" for its check box, e.g. "{@Description}
        ' [x]". One array comparison then checks text, check state and order together.
        Return f.ExtraTextsListView.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & If(i.Checked, " [x]", " [ ]")).ToArray()
    End Function

    <Fact>
    Public Sub ExtraTexts_RoundTripThroughCapture2TreeXsl()
        TestEnvironment.ResetSettings()
        Dim xsl As String = Path.Combine(AppSettings.AppDataFolder, "capture2tree.xsl")
        ' ResetSettings deletes the app-data folder, so the shipped stylesheet is copied there
        ' (overwriting) and the dialog starts from its default rows.
        File.Copy(Path.Combine(AppSettings.AppPath, "capture2tree.xsl"), xsl, True)

        RunDialog(Sub(f)
                      ' The shipped defaults, Include="true" checked.
                      Assert.Equal({"{@Description} [x]", "Press {@KeyboardShortcut} [x]", "Value: {@Value} [x]", "Action: {@DefaultAction} [ ]"}, ExtraTexts(f))

                      f.tsbHtmlOutput.PerformClick()
                      f.ExtraTextsListView.Items(0).Checked = False
                      f.ExtraTextsListView.Items(2).Text = "{@Value} of {@Name}"
                      ' After this removal the rows are Description (unchecked), Press (checked)
                      ' and "{@Value} of {@Name}" (checked). The added row becomes index 3.
                      f.ExtraTextsListView.Items.RemoveAt(3)
                      ' Added and edited in place; the parameter comes from the edit box's menu.
                      f.tsbtnExtraTextAdd.PerformClick()
                      Assert.True(f.txtListItemEdit.Visible)
                      f.txtListItemEdit.Text = "Role """
                      ' The caret is put at the end, so the parameter from the menu is inserted
                      ' after `Role "`.
                      f.txtListItemEdit.SelectionStart = f.txtListItemEdit.Text.Length
                      f.CaptureParametersMenuItem2.PerformClick()
                      f.txtListItemEdit.AppendText(""" & more")
                      ' Moving focus to the list ends in-place editing and commits the edit box
                      ' text to row 3, `Role "{@RoleText}" & more`.
                      f.ExtraTextsListView.Focus()
                      f.ExtraTextsListView.Items(3).Checked = True
                      ' Dragged onto the first row, the second row goes first.
                      f.ExtraTextsListView.Items(1).Selected = True
                      ' The drop point lies 30 by 2 pixels inside row 0, turned into screen
                      ' coordinates, since DragEventArgs carries screen coordinates.
                      Dim target As Point = f.ExtraTextsListView.PointToScreen(f.ExtraTextsListView.Items(0).Bounds.Location + New Size(30, 2))
                      ' The protected OnDragDrop is called through reflection with the selected
                      ' row, simulating the drop of a reorder drag without a real mouse drag.
                      GetType(CustomListView).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.ExtraTextsListView,
                          {New DragEventArgs(New DataObject("Reorder"), 0, target.X, target.Y, DragDropEffects.Move, DragDropEffects.Move)})
                      ' A later edit elsewhere must not drop the extra texts.
                      f.txtDirToSaveTexts.Text = "Texts"
                      f.cmdOk.PerformClick()
                  End Sub)

        ' Lines are trimmed so that indentation in the written stylesheet does not affect the
        ' comparison.
        Dim lines = File.ReadAllLines(xsl).Select(Function(l) l.Trim()).ToList()
        ' The 11 lines after the begin marker are expected to run up to the end marker. The dialog
        ' rewrites the region between the markers.
        Dim at As Integer = lines.IndexOf("<!--begin extra nodes -->")
        ' Row order, text and check state come back as Node elements: Include follows the check
        ' box, and quotes and ampersand are written as entities. In the expected lines, each
        ' attribute-based row sits in an xsl:if that tests every referenced attribute, e.g. @Value
        ' and @Name for "{@Value} of {@Name}", whose Nodetype is ValueName.
        Assert.Equal({"<xsl:if test=""string(@KeyboardShortcut)"">",
                      "<Node Text=""Press {@KeyboardShortcut}"" Nodetype=""KeyboardShortcut"" Include=""true""/>",
                      "</xsl:if>",
                      "<xsl:if test=""string(@Description)"">",
                      "<Node Text=""{@Description}"" Nodetype=""Description"" Include=""false""/>",
                      "</xsl:if>",
                      "<xsl:if test=""string(@Value) and string(@Name)"">",
                      "<Node Text=""{@Value} of {@Name}"" Nodetype=""ValueName"" Include=""true""/>",
                      "</xsl:if>",
                      "<Node Text=""Role &quot;{@RoleText}&quot; &amp; more"" Nodetype=""RoleText"" Include=""true""/>",
                      "<!--end extra nodes -->"}, lines.Skip(at + 1).Take(11).ToArray())
        Dim transform As New XslCompiledTransform
        ' Loading fails if the rewritten file is not a well-formed, compilable stylesheet.
        transform.Load(xsl)

        RunDialog(Sub(f)
                      ' A new dialog reads the rows back from the stylesheet in their new order,
                      ' with the entities decoded back to quotes and ampersand.
                      Assert.Equal({"Press {@KeyboardShortcut} [x]", "{@Description} [ ]", "{@Value} of {@Name} [x]", "Role ""{@RoleText}"" & more [x]"}, ExtraTexts(f))
                  End Sub)
    End Sub

    <Fact>
    Public Sub HotkeyControl_RecordsKeysAndRoundTripsWithGetHotkey()
        TestEnvironment.ResetSettings()
        Dim getHotkey As MethodInfo = GetType(frmScreenCapture).GetMethod("GetHotkey", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' The form is created without running its constructor, so no window or tray icon is made
        ' just to reach the private GetHotkey.
        Dim screen As Object = FormatterServices.GetUninitializedObject(GetType(frmScreenCapture))
        ' The enum value is parsed by name from the type of GetHotkey's second parameter, so that
        ' enum type need not be referenced here.
        Dim kind As Object = [Enum].Parse(getHotkey.GetParameters()(1).ParameterType, "hchkCaptureImage")
        Dim options = SavedOptions()
        ' Read into the same key and modifier fields each time, as the tray form's GetHotkeys does
        ' after each options dialog.
        Dim args() As Object = {options, kind, Keys.None, Keys.None}
        Using box As New HotkeyControl
            For Each text As String In {"Alt+F10", "F10", "Ctrl+F10", "Ctrl+Shift+F10", "Ctrl+Shift+Alt+D1", "Shift+Insert"}
                box.Text = text
                ' Each text in the list is already in the box's own form, so setting it leaves it
                ' unchanged.
                Assert.Equal(text, box.Text)
                options.HotkeysConfig.CaptureImage = box.Text
                getHotkey.Invoke(screen, args)
                Assert.Equal(box.Hotkey, CType(args(2), Keys))
                Assert.Equal(box.HotkeyModifiers, CType(args(3), Keys))
            Next
            box.Text = "strg+f5"
            ' Lower case and the "strg" name are accepted and shown as "Ctrl+F5".
            Assert.Equal("Ctrl+F5", box.Text)
            box.Text = "Ctrl+Nothing"
            ' A key name the box does not know empties the box instead of keeping part of the
            ' text.
            Assert.Equal("", box.Text)

            ' Keys pressed in the box: a modifier alone changes nothing, Backspace clears.
            Dim keyDown As MethodInfo = GetType(HotkeyControl).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance)
            keyDown.Invoke(box, {New KeyEventArgs(Keys.Control Or Keys.Alt Or Keys.F5)})
            Assert.Equal("Ctrl+Alt+F5", box.Text)
            ' Shift with ShiftKey as the key code is a modifier pressed alone, so the recorded
            ' combination stays.
            keyDown.Invoke(box, {New KeyEventArgs(Keys.Shift Or Keys.ShiftKey)})
            Assert.Equal("Ctrl+Alt+F5", box.Text)
            keyDown.Invoke(box, {New KeyEventArgs(Keys.Back)})
            Assert.Equal("", box.Text)
            Assert.Equal(Keys.None, box.HotkeyModifiers)
        End Using
    End Sub
End Class
