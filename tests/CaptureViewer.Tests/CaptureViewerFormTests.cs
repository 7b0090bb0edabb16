/*
 * Tests open the viewer form on a temporary XML tree and check the tree view inside its viewer
 * control: which node texts appear, in what nesting, and what drag data each node's Tag holds.
 * Each test instance writes its own uniquely named file in the constructor, and Dispose disposes
 * every form it opened and deletes that file.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using Xunit;

public class CaptureViewerFormTests : IDisposable {
    /// <summary>
    /// Entity text such as &amp;amp; should show decoded. "Hidden", with Include="FALSE", must
    /// vanish along with its child, while "OK" has no Include attribute yet is expected in the
    /// list.
    /// </summary>
    private const string Tree =
        "<?xml version=\"1.0\" encoding=\"utf-8\"?>\n<Tree>\n" +
        "  <Node Text=\"shot.png\" Nodetype=\"Image\" Src=\"C:\\Docs\\Images\\shot.png\" Include=\"true\"/>\n" +
        "  <Node Text=\"Options &amp; more\" Nodetype=\"Object\" Include=\"true\">\n" +
        "    <Node Text=\"Press Alt+O\" Nodetype=\"KeyboardShortcut\" Include=\"true\"/>\n" +
        "    <Node Text=\"Hidden\" Nodetype=\"Description\" Include=\"FALSE\"><Node Text=\"Hidden child\"/></Node>\n" +
        "    <Node Text=\"OK\" Nodetype=\"Object\"><Node Text=\"Press Enter\" Nodetype=\"KeyboardShortcut\" Include=\"true\"/></Node>\n" +
        "  </Node>\n</Tree>\n";

    private readonly string _File = Path.Combine(Path.GetTempPath(), "cvtest-" + Guid.NewGuid().ToString("N") + ".xml");
    private readonly List<Form> _Forms = new List<Form>();

    public CaptureViewerFormTests() {
        File.WriteAllText(_File, Tree);
    }

    public void Dispose() {
        // Dispose (not Close) leaves the saved window position alone.
        foreach (Form form in _Forms) form.Dispose();
        File.Delete(_File);
    }

    /// <summary>
    /// One argument or two picks the constructor. DoEvents lets the shown form handle pending
    /// messages before the tree is read, and the cast assumes the tree view is the viewer control's
    /// first child.
    /// </summary>
    private TreeView Open(params string[] args) {
        Form form = args.Length == 1 ? new CaptureViewer.CaptureViewerForm(args[0])
                                     : new CaptureViewer.CaptureViewerForm(args[0], args[1]);
        _Forms.Add(form);
        form.Show();
        Application.DoEvents();
        return (TreeView)form.Controls.OfType<CaptureViewerControl.CaptureViewerControl>().Single().Controls[0];
    }

    /// <summary>
    /// Walks the tree depth first, parents before children, adding two spaces of indent per level;
    /// "Press Enter", two levels down, comes out with four spaces.
    /// </summary>
    private static IEnumerable<string> Flatten(TreeNodeCollection nodes, string indent) {
        foreach (TreeNode node in nodes) {
            yield return indent + node.Text;
            foreach (string text in Flatten(node.Nodes, indent + "  ")) yield return text;
        }
    }

    [Fact]
    public void ListsNodeTextsNestedInOrderWithoutExcludedOnes() {
        TreeView tree = Open(_File);

        Assert.Equal(new[] { "shot.png", "Options & more", "  Press Alt+O", "  OK", "    Press Enter" },
                     Flatten(tree.Nodes, "").ToArray());
    }

    [Fact]
    public void HtmlDragHoldsAClipboardFragmentWithRightOffsets() {
        TreeView tree = Open(_File);
        DataObject options = (DataObject)tree.Nodes[1].Tag;
        DataObject image = (DataObject)tree.Nodes[0].Tag;

        Assert.Equal("Options & more", options.GetData(DataFormats.UnicodeText));
        string html = (string)options.GetData(DataFormats.Html);
        byte[] bytes = Encoding.UTF8.GetBytes(html);
        // Reads the number after "Name:" on its header line. These offsets count UTF-8 bytes, so
        // the checks slice the byte array rather than the string.
        Func<string, int> offset = name => int.Parse(html.Split('\n').First(l => l.StartsWith(name + ":")).Substring(name.Length + 1));
        // The fragment keeps the text HTML-escaped.
        Assert.Equal("Options &amp; more", Encoding.UTF8.GetString(bytes, offset("StartFragment"), offset("EndFragment") - offset("StartFragment")));
        Assert.StartsWith("<!DOCTYPE", Encoding.UTF8.GetString(bytes, offset("StartHTML"), bytes.Length - offset("StartHTML")));
        // EndHTML must equal the whole payload's byte length.
        Assert.Equal(bytes.Length, offset("EndHTML"));
        Assert.Contains("<img src=\"C:\\Docs\\Images\\shot.png\" alt=\"shot.png\">", (string)image.GetData(DataFormats.Html));
    }

    /// <summary>
    /// Only "-text=plain", in any letter case, drops the HTML format; any other second argument,
    /// such as a project path, keeps it.
    /// </summary>
    [Theory]
    [InlineData("-text=plain", false)]
    [InlineData("-TEXT=Plain", false)]
    [InlineData("/home/user/project.hproj", true)]
    public void SecondArgumentChoosesPlainTextOnlyForTextPlain(string param, bool html) {
        DataObject data = (DataObject)Open(_File, param).Nodes[1].Tag;

        Assert.Equal("Options & more", data.GetData(DataFormats.UnicodeText));
        Assert.Equal(html, data.GetDataPresent(DataFormats.Html));
    }
}
