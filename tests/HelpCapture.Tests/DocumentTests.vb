Imports System.Linq
Imports System.Reflection
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml

''' <summary>
''' Generate Document and Drag Drop Captured Items: the shipped stylesheets run in the order of
''' Screenshot.CaptureText (cleancapture.xsl, capture2tree.xsl from the app-data folder, then each
''' bookmark of the HTML template) through the program's own XmlTransform and XmlTransform2.
''' </summary>
Public Class DocumentTests

    ''' <summary>
    ''' Runs the chain over a capture XML; returns the tree XML (what Capture Viewer gets) and the
    ''' HTML document (the template with its bookmarks filled).
    ''' </summary>
    Private Shared Function RunChain(capture As MemoryStream, ByRef html As String) As XmlDocument
        TestEnvironment.ResetSettings()
        File.Copy(Path.Combine(AppSettings.AppPath, "capture2tree.xsl"), Path.Combine(AppSettings.AppDataFolder, "capture2tree.xsl"), True)
        Dim cleaned = CType(TestEnvironment.CallPrivate(New Screenshot, "XmlTransform", capture, Path.Combine(AppSettings.AppPath, "cleancapture.xsl"), False, Nothing), MemoryStream)
        Dim treeStream = CType(TestEnvironment.CallPrivate(New Screenshot, "XmlTransform", New MemoryStream(cleaned.ToArray), Path.Combine(AppSettings.AppDataFolder, "capture2tree.xsl"), False, Nothing), MemoryStream)
        Dim tree As New XmlDocument
        tree.Load(New MemoryStream(treeStream.ToArray))

        Assert.True(File.Exists(AppSettings.HtmlTemplate), "the default HTML template ships")
        html = File.ReadAllText(AppSettings.HtmlTemplate)
        Dim bookmarks = CType(TestEnvironment.CallPrivate(New Screenshot, "GetBookmarks", html), Collection)
        Assert.Equal(1, bookmarks.Count)
        For Each bookmark As String In bookmarks
            Dim xsl As String = Path.Combine(AppSettings.AppPath, "tree2html" & bookmark.Trim("["c, "]"c) & ".xsl")
            Assert.True(File.Exists(xsl), xsl)
            html = html.Replace(bookmark, CStr(TestEnvironment.CallPrivate(New Screenshot, "XmlTransform2", New MemoryStream(treeStream.ToArray), xsl, Nothing)))
        Next
        Return tree
    End Function

    Private Shared Function Texts(tree As XmlDocument, xpath As String) As List(Of String)
        Dim result As New List(Of String)
        For Each node As XmlNode In tree.SelectNodes(xpath)
            result.Add(node.Attributes("Text").Value)
        Next
        Return result
    End Function

    <Fact>
    Public Sub CaptureOfShownForm_GivesTreeAndHtmlDocument()
        Using form As New Form With {.Text = "Document Test Form", .StartPosition = FormStartPosition.Manual, .Bounds = New Rectangle(50, 50, 320, 200)}
            Dim button As New Button With {.Text = "Print", .AccessibleDescription = "Prints the page", .Bounds = New Rectangle(20, 20, 90, 30)}
            form.Controls.Add(button)
            form.Show()
            System.Windows.Forms.Application.DoEvents()

            ' The capture XML as Screenshot.CaptureText writes it for a window capture.
            Dim capture As New MemoryStream
            Dim writer As New XmlTextWriter(capture, System.Text.Encoding.UTF8)
            writer.Formatting = Formatting.Indented
            writer.WriteStartDocument()
            writer.WriteStartElement("Capture")
            writer.WriteAttributeString("CaptureType", "Capture Window")
            writer.WriteStartElement("IMG")
            writer.WriteAttributeString("src", Path.Combine(TestEnvironment.TempHome, "Images", "shot.png"))
            writer.WriteEndElement()
            Dim ao As New AccessibleObject
            ao.WindowHandle = form.Handle
            ao.SourceRectangle = User32.GetWindowRectangle(form.Handle)
            ao.Initialize(writer, 0, 0, 0, False, True)
            ao.Dispose()
            writer.WriteEndElement()
            writer.WriteEndDocument()
            writer.Flush()

            Dim html As String = Nothing
            Dim tree = RunChain(capture, html)

            Assert.Equal({"shot.png"}, Texts(tree, "/Tree/Node[@Nodetype='Image']").ToArray)
            Dim objects = Texts(tree, "//Node[@Nodetype='Object']")
            Assert.Contains("Document Test Form", objects)
            Assert.Contains("Print", objects)
            Assert.Contains("Prints the page", Texts(tree, "//Node[@Nodetype='Description']"))

            Assert.Contains("<img src=""" & Path.Combine(TestEnvironment.TempHome, "Images", "shot.png") & """", html)
            Assert.Contains("<li>Document Test Form", html)
            Assert.Contains("<li>Print", html)
            Assert.Contains("<li>Prints the page</li>", html)
            Assert.DoesNotContain("[tree]", html)
        End Using
    End Sub

    ''' <summary>
    ''' Rules the jobs rest on: an extra text is made only when its attribute has a value; the
    ''' Options dialog's excluded texts stay in the tree but not in the document; an object without
    ''' a name shows its role text; the picture shows its alt text.
    ''' </summary>
    <Fact>
    Public Sub Chain_FollowsTheTreeRules()
        Dim xml As String = "<?xml version=""1.0"" encoding=""utf-8""?>" &
            "<Capture><IMG src=""x.png"" alt=""Main window""/>" &
            "<AO Name=""Save"" KeyboardShortcut=""Alt+S"" DefaultAction=""Press"" RoleText=""push button"">" &
            "<AO Name="""" RoleText=""client""/></AO></Capture>"
        Dim html As String = Nothing
        Dim tree = RunChain(New MemoryStream(System.Text.Encoding.UTF8.GetBytes(xml)), html)

        Assert.Equal({"Main window"}, Texts(tree, "/Tree/Node[@Nodetype='Image']").ToArray)
        Assert.Equal({"Press Alt+S", "Action: Press", "client"}, Texts(tree, "/Tree/Node[@Nodetype='Object']/Node").ToArray)
        Assert.Equal("false", tree.SelectSingleNode("//Node[@Nodetype='DefaultAction']/@Include").Value)
        Assert.Equal(0, tree.SelectNodes("//Node[@Nodetype='Description' or @Nodetype='Value']").Count)

        Assert.Contains("<li>Press Alt+S</li>", html)
        Assert.Contains("<li>client</li>", html)
        Assert.DoesNotContain("Action: Press", html)
    End Sub

    ''' <summary>
    ''' frmListViewer lists the children of the first list element, whatever comes before it, and
    ''' the header of its dragged HTML counts UTF-8 bytes.
    ''' </summary>
    <Fact>
    Public Sub ListViewer_ListsTheFirstList_AndItsHtmlOffsetsCountBytes()
        Dim strFile As String = Path.Combine(TestEnvironment.TempHome, "list.xml")
        File.WriteAllText(strFile, "<Lists><!-- captured --><List><Item>Größe €</Item><Item>OK</Item></List></Lists>")
        Using frm As New frmListViewer
            frm.InitListViewer(strFile)
            Assert.Equal({"Größe €", "OK"}, frm.ListViewerControl.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray)

            Dim html As String = CStr(GetType(frmListViewer).GetMethod("ConvertToHtmlFragment", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {"<td>Größe €</td>"}))
            Dim bytes() As Byte = Encoding.UTF8.GetBytes(html)
            Dim offset = Function(name As String) CInt(Regex.Match(html, name & ":\s*(\d+)").Groups(1).Value)
            Assert.Equal("<td>Größe €</td>", Encoding.UTF8.GetString(bytes, offset("StartFragment"), offset("EndFragment") - offset("StartFragment")))
            Assert.Equal(bytes.Length, offset("EndHTML"))
        End Using
    End Sub

End Class
