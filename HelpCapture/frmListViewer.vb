' Shows the text items of an XML list file in a list view, lets selected items be dragged out as
' plain text and as an HTML table, and keeps the window's place in the registry. InitListViewer
' fills the list. Load restores the saved bounds and FormClosing writes them back. Both use a key
' built from the window title, so forms with different titles keep separate positions.
Imports System.Xml
Imports System.Text
Imports Microsoft.Win32

Public Class frmListViewer

#Region "public methods"
    Public Sub InitListViewer(ByVal Source As String)
        Dim doc As XmlDocument = New XmlDocument
        Dim listnode, itemnode As XmlNode
        Dim query As String

        Try
            ' Source goes to XmlDocument.Load, so it may be a file path or a URL; any load or
            ' parse error is shown in full and leaves the list untouched.
            doc.Load(Source)

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Exit Sub
        End Try
        ' A root with no child elements yields no lists, and nothing is added.
        If doc.DocumentElement.SelectSingleNode("*") Is Nothing Then Exit Sub
        ' Every element anywhere named like the root's first child element is a list; each of its
        ' children becomes one item, added after any existing ones.
        query = "//" + doc.DocumentElement.SelectSingleNode("*").LocalName

        ' For <lists><list><item>A</item><item>B</item></list></lists> the query is //list, and A
        ' then B are added; InnerText gathers all text inside an item, including nested markup.
        For Each listnode In doc.SelectNodes(query)
            For Each itemnode In listnode.ChildNodes
                ListViewerControl.Items.Add(itemnode.InnerText)
            Next
        Next

    End Sub
#End Region

#Region "private methods to perform listview drag & drop"
    Private Sub ListViewerControl_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles ListViewerControl.ItemDrag
        ' Copy is the only effect offered, so a drop removes nothing from the list.
        ListViewerControl.DoDragDrop(SelectedItemsData, DragDropEffects.Copy)
    End Sub
    Private Function SelectedItemsData()
        Dim dragString As New StringBuilder
        Dim dragStringHtml As New StringBuilder("<table>")
        Dim item As ListViewItem
        Dim data As New DataObject()
        ' Each selected item becomes one line of plain text and one HTML-encoded table row; an
        ' item a<b gives the row a&lt;b.
        For Each item In ListViewerControl.SelectedItems
            dragStringHtml.Append("<tr><td>")
            Dim itemtext As String = item.Text
            dragString.Append(itemtext)
            dragStringHtml.Append(System.Net.WebUtility.HtmlEncode(itemtext))
            dragString.AppendLine()
            dragStringHtml.AppendLine("</td></tr>")
        Next
        dragStringHtml.AppendLine("</table>")
        ' The plain text is stored under the String type's format. With no selection, both forms
        ' are empty apart from the table tags.
        data.SetData(dragString.ToString)
        ' The UTF-8 bytes are read back through the system default code page, so ASCII-only items
        ' come through unchanged.
        data.SetText(System.Text.Encoding.GetEncoding(0).GetString(System.Text.Encoding.UTF8.GetBytes _
        (ConvertToHtmlFragment(dragStringHtml.ToString))), TextDataFormat.Html)
        Return (data)
    End Function
    ''' <summary>
    ''' Wraps the fragment in the CF_HTML clipboard layout: a header of byte offsets, then a full
    ''' HTML page with comments marking where the fragment starts and ends.
    ''' </summary>
    Private Function ConvertToHtmlFragment(ByVal HtmlFragment As String) As String
        Dim builder As New StringBuilder()
        Dim headerFull As String = "Version:1.0" & vbCrLf & _
                                   "StartHTML:<<<<<<<1" & vbCrLf & _
                                   "EndHTML:<<<<<<<2" & vbCrLf & _
                                   "StartFragment:<<<<<<<3" & vbCrLf & _
                                   "EndFragment:<<<<<<<4" & vbCrLf & _
                                   "StartSelection:<<<<<<<3" & vbCrLf & _
                                   "EndSelection:<<<<<<<4"
        Dim prefix As String = "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN"">" & _
                               "<HTML><HEAD></HEAD><BODY><!--StartFragment-->"

        Dim suffix As String = "<!--EndFragment--></BODY></HTML>"

        builder.Append(headerFull)
        ' The header ends without a line break, so StartHTML points straight at the DOCTYPE. The
        ' offsets count the bytes of the UTF-8 text that is dragged.
        Dim start As Integer = Encoding.UTF8.GetByteCount(builder.ToString())

        builder.Append(prefix)
        Dim fragmentStart As Integer = Encoding.UTF8.GetByteCount(builder.ToString())
        builder.Append(HtmlFragment)

        Dim fragmentEnd As Integer = Encoding.UTF8.GetByteCount(builder.ToString())
        builder.Append(suffix)
        Dim last As Integer = Encoding.UTF8.GetByteCount(builder.ToString())

        ' Each placeholder is eight characters and each number is padded to eight, so replacing
        ' them shifts no offset. The header is 143 bytes, so StartHTML becomes five spaces
        ' followed by 143.
        builder.Replace("<<<<<<<1", To8DigitString(start))
        builder.Replace("<<<<<<<2", To8DigitString(last))
        builder.Replace("<<<<<<<3", To8DigitString(fragmentStart))
        builder.Replace("<<<<<<<4", To8DigitString(fragmentEnd))

        Return builder.ToString()
    End Function
    ''' <summary>
    ''' Right-aligns the number in a field of eight characters, padding with spaces.
    ''' </summary>
    Private Function To8DigitString(ByVal x As Integer) As String
        Return String.Format("{0,8}", x)
    End Function

#End Region

#Region "private methods to save/restore window position"

    ''' <summary>
    ''' Stores the window state and bounds under HKCU Software plus company, product and window
    ''' title, creating the key when it is absent; any failure is silently ignored.
    ''' </summary>
    Private Sub SavePosition()
        Try
            Dim startUp As RegistryKey
            Dim StartUpKey As String
            Dim Soft As RegistryKey
            StartUpKey = AppSettings.AppCompany & "\" & AppSettings.AppProduct & "\" & Me.Text
            startUp = Registry.CurrentUser.OpenSubKey("Software\\" & StartUpKey, True)
            If startUp Is Nothing Then
                Soft = Registry.CurrentUser.OpenSubKey("SOFTWARE", True)
                Soft.CreateSubKey(StartUpKey).Close()
                Soft.Close()
                startUp = Registry.CurrentUser.OpenSubKey("Software\\" & StartUpKey, True)
            End If

            If startUp Is Nothing Then Exit Sub
            startUp.SetValue("WindowState", Me.WindowState)
            ' A minimized window's bounds lie off screen, so its normal bounds are stored instead.
            Dim rcBounds As Rectangle = If(Me.WindowState = FormWindowState.Minimized, Me.RestoreBounds, Me.DesktopBounds)
            startUp.SetValue("X", rcBounds.X)
            startUp.SetValue("Y", rcBounds.Y)
            startUp.SetValue("Height", rcBounds.Height)
            startUp.SetValue("Width", rcBounds.Width)
            startUp.Close()
        Catch
            'Do nothing
        End Try
    End Sub
    ''' <summary>
    ''' When the stored state reads Maximized, the form is only maximized. Otherwise each missing
    ''' value falls back to the current bounds, X and Y are raised to at least 0, and width and
    ''' height to at least 30, so X = -8 and width 20 restore as 0 and 30. Any failure leaves the
    ''' form where it is.
    ''' </summary>
    Private Sub RestorePosition()
        Try
            Dim startUp As RegistryKey
            Dim StartUpKey As String
            Dim X, Y, cx, cy As Integer
            StartUpKey = AppSettings.AppCompany & "\" & AppSettings.AppProduct & "\" & Me.Text
            startUp = Registry.CurrentUser.OpenSubKey("Software\\" & StartUpKey, True)

            If startUp Is Nothing Then Exit Sub

            If startUp.GetValue("WindowState").ToString = "Maximized" Then
                Me.WindowState = FormWindowState.Maximized
                startUp.Close()
                Exit Sub
            Else
                X = startUp.GetValue("X", Me.DesktopBounds.X)
                If X < 0 Then X = 0
                Y = startUp.GetValue("Y", Me.DesktopBounds.Y)
                If Y < 0 Then Y = 0
                cx = startUp.GetValue("Width", Me.DesktopBounds.Width)
                If cx < 30 Then cx = 30
                cy = startUp.GetValue("Height", Me.DesktopBounds.Height)
                If cy < 30 Then cy = 30
                Me.DesktopBounds = New System.Drawing.Rectangle(X, Y, cx, cy)
            End If
            startUp.Close()
        Catch
            'Do nothing
        End Try
    End Sub
    Private Sub frmListViewer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SavePosition()
    End Sub
    Private Sub frmListViewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RestorePosition()
    End Sub
    Private Sub frmListViewer_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the first column 5 pixels narrower than the control; the control needs at least
        ' one column.
        Me.ListViewerControl.Columns(0).Width = Me.ListViewerControl.Width - 5
    End Sub

#End Region

End Class
