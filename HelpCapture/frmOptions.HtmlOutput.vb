' Handles the HTML output and project parts of the options form: choosing an HTML template,
' loading a separate project options file, and running the extra-texts list. Each file dialog
' opens in a folder derived from the current setting and writes the choice back, and the template
' box then marks the form as changed. GetContent and GetIndent read template text around the extra
' nodes markers. The list's toolbar buttons act only on the first selected item, stored in lvItem.
Imports ConfigManager
Imports System.Security.Permissions
Imports System.Windows.Forms
Imports System.Text.RegularExpressions
Imports System.IO
Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

#Region "   HTML template file"

    Private Sub cmdSelectHtmlTemplate_Click(sender As System.Object, e As System.EventArgs) _
        Handles cmdSelectHtmlTemplate.Click

        Dim fileOpenDlg As New OpenFileDialog
        Dim strHtmlTemplate As String = txtHtmlTemplate.Text
        Dim strDefaultTemplateFileName As String = ""
        Dim strDefaultTemplateDir As String = ""


        ' An entered path opens the dialog in its folder with the file preselected; a bare file
        ' name gives an empty directory, which fails Directory.Exists below and falls back to the
        ' template folder.
        If Len(strHtmlTemplate) > 0 Then

            strDefaultTemplateDir = IO.Path.GetDirectoryName(strHtmlTemplate)
            strDefaultTemplateFileName = IO.Path.GetFileName(strHtmlTemplate)

        Else
            strDefaultTemplateDir = AppSettings.AppTemplateFolder()

        End If


        With fileOpenDlg
            .Title = "Select HTML file"

            If Directory.Exists(strDefaultTemplateDir) Then
                .InitialDirectory = strDefaultTemplateDir
            Else
                .InitialDirectory = AppSettings.AppTemplateFolder()
            End If

            .Filter = "HTML file (*.html,*.htm)|*.html;*.htm"
            .FileName = strDefaultTemplateFileName

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Setting the text raises TextChanged, which flags the form as changed when the
                ' path differs from the saved one.
                txtHtmlTemplate.Text = .FileName

            End If
        End With
    End Sub

    Private Sub txtHtmlTemplate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles txtHtmlTemplate.TextChanged

        ' mfFormIsLoaded keeps the box's initial fill from counting as an edit, and comparing with
        ' the saved HtmlTemplate means typing the saved path back does not call DataChanged.
        If mfFormIsLoaded AndAlso txtHtmlTemplate.Text <> AppSettings.ProjectOptions.GeneralConfig.HtmlTemplate Then
            DataChanged(False, False)

        End If

    End Sub

#End Region
    
#Region "   Load external project  "

    Private Sub cmdSelect_Click(sender As System.Object, e As System.EventArgs) Handles cmdSelect.Click

        Dim fileOpenDlg As New OpenFileDialog
        Dim strDefaultFileName As String = ""
        Dim strDefaultDir As String = ""


        ' When both settings name the same file, browsing starts in the folder shown in
        ' cboRootFolder; otherwise it starts in the current project file's folder.
        If AppSettings.ProjectOptionsFile = AppSettings.OptionsFile Then
            strDefaultDir = cboRootFolder.Text
        Else
            strDefaultDir = IO.Path.GetDirectoryName(AppSettings.ProjectOptionsFile)
        End If

        With fileOpenDlg
            .Title = "Select Project Options file"

            If Directory.Exists(strDefaultDir) Then
                .InitialDirectory = strDefaultDir
            End If

            .Filter = "Project Options file (*.hproj)|*.hproj"
            .FileName = strDefaultFileName

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The new path is stored before LoadProjectOptions is called; a cancelled dialog
                ' changes neither.
                AppSettings.ProjectOptionsFile = .FileName

                LoadProjectOptions()

            End If
        End With
    End Sub

#End Region

    ''' <summary>
    ''' Returns the text between the first begin and end extra nodes comments with every xsl:if tag
    ''' removed, or an empty string when there is no match. Singleline lets the lazy group cross
    ''' line breaks and stop at the first end marker, so &lt;!--begin extra nodes --&gt;A&lt;xsl:if
    ''' test="x"&gt;B&lt;/xsl:if&gt;&lt;!--end extra nodes --&gt; yields AB.
    ''' </summary>
    Private Function GetContent(ByVal sourcestring As String) As String


        Dim textRegex As Regex = _
        New Regex("<!--begin extra nodes [^>]*>(.*?)<!--end extra nodes [^>]*>", RegexOptions.Singleline)
        Dim strContent As String = ""

        If textRegex.IsMatch(sourcestring) Then
            strContent = textRegex.Match(sourcestring).Groups(1).ToString()

            strContent = Regex.Replace(strContent, "<xsl:if([^>])*>", "", RegexOptions.IgnoreCase)
            strContent = Regex.Replace(strContent, "</xsl:if([^>])*>", "", RegexOptions.IgnoreCase)

        End If

        Return strContent

    End Function

#Region "   ListView Extra Texts"

    Private Sub tsbtnExtraTextAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles tsbtnExtraTextAdd.Click

        ExtraTextAdd()

    End Sub

    ''' <summary>
    ''' Finds the first CrLf-separated line holding the begin marker, matched case-insensitively,
    ''' and repeats that line's first character once for each character before the marker. InStr is
    ''' 1-based, so a marker at position 5 in "    &lt;!--begin extra nodes --&gt;" gives four
    ''' spaces; a marker at column 1, or no marker at all, gives an empty string.
    ''' </summary>
    Private Function GetIndent(ByRef FileContent As String) As String

        Dim iIndentLength As Integer
        Dim chIndent As Char
        Dim arrLines() As String
        Dim arrSeparators() As String = New String(0) {}


        arrSeparators(0) = ControlChars.CrLf

        Dim x As Integer
        Dim iMarkerPos As Integer

        iIndentLength = 0
        chIndent = " "

        'Convert string to array of strings using the "separators"
        arrLines = (FileContent.Split(arrSeparators, StringSplitOptions.RemoveEmptyEntries))

        For x = 0 To arrLines.Length - 1
            iMarkerPos = InStr(arrLines(x), "<!--begin extra nodes -->", CompareMethod.Text)

            If iMarkerPos > 0 Then
                iIndentLength = iMarkerPos - 1
                chIndent = CChar(arrLines(x).Substring(0, 1))
                Exit For
            End If
        Next

        Return New String(chIndent, iIndentLength)

    End Function

    Private Sub tsbtnExtraTextDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles tsbtnExtraTextDelete.Click

        If ExtraTextsListView.SelectedItems.Count > 0 Then

            lvItem = ExtraTextsListView.SelectedItems(0)

            ExtraTextDelete()

        End If
    End Sub

    Private Sub tsbtnExtraTextEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles tsbtnExtraTextEdit.Click

        ' A click while the inline editor is open closes it instead of starting another edit.
        If txtListItemEdit.Visible Then
            txtListItemEdit.Visible = False
            Return

        End If

        If ExtraTextsListView.SelectedItems.Count > 0 Then

            lvItem = ExtraTextsListView.SelectedItems(0)
            ExtraTextEdit()

        End If
    End Sub

    Private Sub ExtraTextsListView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles ExtraTextsListView.SelectedIndexChanged

        ' Edit and Delete are enabled only while something is selected, matching the checks in
        ' their click handlers.
        tsbtnExtraTextEdit.Enabled = (ExtraTextsListView.SelectedItems.Count > 0)
        tsbtnExtraTextDelete.Enabled = (ExtraTextsListView.SelectedItems.Count > 0)
    End Sub


#End Region

#Region "   Variables"

#End Region

End Class
