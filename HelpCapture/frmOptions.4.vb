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
        Dim mfHtmlTemplate As String = txtHtmlTemplate.Text
        Dim mfDefaultTemplateFname As String = ""
        Dim mfDefaultTemplateDir As String = ""


        If Len(mfHtmlTemplate) > 0 Then

            mfDefaultTemplateDir = IO.Path.GetDirectoryName(mfHtmlTemplate)
            mfDefaultTemplateFname = IO.Path.GetFileName(mfHtmlTemplate)

        Else
            mfDefaultTemplateDir = AppSettings.AppTemplateFolder()

        End If


        With fileOpenDlg
            .Title = "Select HTML file"

            If Directory.Exists(mfDefaultTemplateDir) Then
                .InitialDirectory = mfDefaultTemplateDir
            Else
                .InitialDirectory = AppSettings.AppTemplateFolder()
            End If

            .Filter = "HTML file (*.html,*.htm)|*.html;*.htm"
            .FileName = mfDefaultTemplateFname

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtHtmlTemplate.Text = .FileName

            End If
        End With
    End Sub

    Private Sub txtHtmlTemplate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles txtHtmlTemplate.TextChanged

        ' mfFormIsLoaded keeps values filled in during load from marking the form changed, and
        ' typing the saved template path back in does not mark it changed either.
        If mfFormIsLoaded AndAlso txtHtmlTemplate.Text <> AppSettings.ProjectOptions.GeneralConfig.HtmlTemplate Then
            DataChanged(False, False)

        End If

    End Sub

#End Region
    
#Region "   Load external project  "

    Private Sub cmdSelect_Click(sender As System.Object, e As System.EventArgs) Handles cmdSelect.Click

        Dim fileOpenDlg As New OpenFileDialog
        Dim mfDefaultFname As String = ""
        Dim mfDefaultDir As String = ""


        ' When the project options file is the general options file, start in the root folder;
        ' otherwise start in the folder of the current project file.
        If AppSettings.ProjectOptionsFile = AppSettings.OptionsFile Then
            mfDefaultDir = cboRootFolder.Text
        Else
            mfDefaultDir = IO.Path.GetDirectoryName(AppSettings.ProjectOptionsFile)
        End If

        With fileOpenDlg
            .Title = "Select Project Options file"

            If Directory.Exists(mfDefaultDir) Then
                .InitialDirectory = mfDefaultDir
            End If

            .Filter = "Project Options file (*.hproj)|*.hproj"
            .FileName = mfDefaultFname

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' The new path is stored before LoadProjectOptions runs.
                AppSettings.ProjectOptionsFile = .FileName

                LoadProjectOptions()

            End If
        End With
    End Sub

#End Region

    ''' <summary>
    ''' Returns the text between the first "begin extra nodes" comment and the first "end extra
    ''' nodes" comment after it, or "" when there is no such pair. Singleline lets the match cross
    ''' line breaks. Example: "&lt;!--begin extra nodes --&gt;&lt;xsl:if
    ''' test='a'&gt;T&lt;/xsl:if&gt;&lt;!--end extra nodes --&gt;" gives "T".
    ''' </summary>
    Private Function GetContent(ByVal sourcestring As String) As String


        Dim mfTextRegex As Regex = _
        New Regex("<!--begin extra nodes [^>]*>(.*?)<!--end extra nodes [^>]*>", RegexOptions.Singleline)
        Dim mfReturnContent As String = ""

        If mfTextRegex.IsMatch(sourcestring) Then
            mfReturnContent = mfTextRegex.Match(sourcestring).Groups(1).ToString()

            ' Only the xsl:if tags are removed, in any letter case; the text inside them is kept.
            mfReturnContent = Regex.Replace(mfReturnContent, "<xsl:if([^>])*>", "", RegexOptions.IgnoreCase)
            mfReturnContent = Regex.Replace(mfReturnContent, "</xsl:if([^>])*>", "", RegexOptions.IgnoreCase)

        End If

        Return mfReturnContent

    End Function

#Region "   ListView Extra Texts"

    Private Sub tsbtnExtraTextAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles tsbtnExtraTextAdd.Click

        ExtraTextAdd()

    End Sub

    ''' <summary>
    ''' Returns the indent of the first line that holds "&lt;!--begin extra nodes --&gt;" (letter
    ''' case ignored): the line's first character, repeated once per column before the marker.
    ''' Example: four spaces then the marker gives four spaces. With no such line, or the marker in
    ''' column 0, it returns a zero-length string. Lines are split on CrLf only.
    ''' </summary>
    Private Function GetIndent(ByRef FileContent As String) As String

        Dim mfBegPos As Integer
        Dim mfFirstChar As Char
        Dim mfArrContent() As String
        Dim mfArrSeparators() As String = New String(0) {}


        mfArrSeparators(0) = ControlChars.CrLf.ToString

        Dim mfSearch As String = ""
        Dim x As Integer
        Dim mfFound As Integer

        mfBegPos = 0
        mfFirstChar = " "

        'Convert string to array of strings using the "separators"
        mfArrContent = (FileContent.Split(mfArrSeparators, StringSplitOptions.RemoveEmptyEntries))

        For x = 0 To mfArrContent.Length - 1
            mfFound = InStr(mfArrContent(x), "<!--begin extra nodes -->", CompareMethod.Text)

            If mfFound > 0 Then
                mfBegPos = mfFound - 1
                ' This assumes the indent uses one kind of character, all spaces or all tabs.
                mfFirstChar = CChar(mfArrContent(x).Substring(0, 1))
                Exit For
            End If
        Next

        Return New String(mfFirstChar, mfBegPos)

    End Function

    Private Sub tsbtnExtraTextDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles tsbtnExtraTextDelete.Click

        If ExtraTextsListView.SelectedItems.Count > 0 Then

            ' Only the first selected item is used, and lvItem is set before ExtraTextDelete runs.
            lvItem = ExtraTextsListView.SelectedItems(0)

            ExtraTextDelete()

        End If
    End Sub

    Private Sub tsbtnExtraTextEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles tsbtnExtraTextEdit.Click

        ' A second press while the edit box is showing hides it and does not start a new edit.
        If txtListItemEdit.Visible Then
            txtListItemEdit.Visible = False
            Return

        End If

        If ExtraTextsListView.SelectedItems.Count > 0 Then

            lvItem = CType(ExtraTextsListView.SelectedItems(0), ListViewItem)
            ExtraTextEdit()

        End If
    End Sub

    Private Sub ExtraTextsListView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles ExtraTextsListView.SelectedIndexChanged

        ' Edit and Delete are enabled only while an item is selected.
        tsbtnExtraTextEdit.Enabled = (ExtraTextsListView.SelectedItems.Count > 0)
        tsbtnExtraTextDelete.Enabled = (ExtraTextsListView.SelectedItems.Count > 0)
    End Sub


#End Region

#Region "   Variables"

#End Region

End Class
