using System;
using System.Text;
using System.Windows.Forms;
using System.Xml;

namespace CaptureViewerControl {
    /// <summary>
    /// Shows the captured items of a tree XML (nested Node elements, as capture2tree.xsl writes
    /// them) and lets the user drag an item onto an editor as HTML or as plain text.
    /// </summary>
    public class CaptureViewerControl : System.Windows.Forms.UserControl {
        private System.Windows.Forms.TreeView tvwItems;

        private string _TextType = "html";
        private string _Datasource = "";

        public CaptureViewerControl() {
            this.tvwItems = new System.Windows.Forms.TreeView();
            this.SuspendLayout();
            this.tvwItems.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tvwItems.HideSelection = false;
            this.tvwItems.Name = "tvwItems";
            this.tvwItems.ItemDrag += new System.Windows.Forms.ItemDragEventHandler(this.tvwItems_ItemDrag);
            this.Controls.Add(this.tvwItems);
            this.Name = "CaptureViewerControl";
            this.ResumeLayout(false);
        }

        /// <summary>
        /// "html" or "plain": the format of the dragged items. Set it before Datasource, the
        /// drag data is prepared when the file is loaded.
        /// </summary>
        public string TextType {
            get { return _TextType; }
            set { _TextType = value; }
        }

        /// <summary>
        /// The tree XML file to show; setting it loads the file.
        /// </summary>
        public string Datasource {
            get { return _Datasource; }
            set {
                _Datasource = value;
                LoadTree();
            }
        }

        //*****************************************************************************************
        private void LoadTree() {
            XmlDocument doc = new XmlDocument();

            try {
                doc.Load(_Datasource);
            } catch (Exception ex) {
                // On a load error the message is shown and the list stays empty, as frmListViewer does.
                MessageBox.Show(ex.Message);
                return;
            }

            tvwItems.BeginUpdate();
            tvwItems.Nodes.Clear();
            AddNodes(doc.DocumentElement, tvwItems.Nodes);
            tvwItems.ExpandAll();
            tvwItems.EndUpdate();
        }

        //*****************************************************************************************
        // A Node whose Include is "false" (any case) is left out with everything inside it.
        private void AddNodes(XmlElement parent, TreeNodeCollection nodes) {
            foreach (XmlNode child in parent.ChildNodes) {
                XmlElement element = child as XmlElement;
                if (element == null || element.LocalName != "Node") continue;
                if (String.Compare(element.GetAttribute("Include"), "false", true) == 0) continue;

                TreeNode node = nodes.Add(element.GetAttribute("Text"));
                node.Tag = DragData(element);
                AddNodes(element, node.Nodes);
            }
        }

        //*****************************************************************************************
        private void tvwItems_ItemDrag(object sender, System.Windows.Forms.ItemDragEventArgs e) {
            TreeNode node = (TreeNode)e.Item;
            tvwItems.SelectedNode = node;
            tvwItems.DoDragDrop(node.Tag, DragDropEffects.Copy);
        }

        /// <summary>
        /// Plain text is the item's text; with TextType "html" an HTML clipboard fragment is added
        /// (the picture as an img element, any other item as its text).
        /// </summary>
        private DataObject DragData(XmlElement element) {
            string text = element.GetAttribute("Text");
            DataObject data = new DataObject();
            data.SetData(DataFormats.UnicodeText, text);
            data.SetData(DataFormats.Text, text);

            if (_TextType != "plain") {
                string html;
                if (element.GetAttribute("Nodetype") == "Image" && element.HasAttribute("Src"))
                    html = "<img src=\"" + System.Net.WebUtility.HtmlEncode(element.GetAttribute("Src")) + "\" alt=\"" + System.Net.WebUtility.HtmlEncode(text) + "\">";
                else
                    html = System.Net.WebUtility.HtmlEncode(text);
                // The clipboard reads the fragment as UTF-8 bytes, as frmListViewer passes it.
                data.SetData(DataFormats.Html, Encoding.Default.GetString(Encoding.UTF8.GetBytes(ConvertToHtmlFragment(html))));
            }
            return data;
        }

        //*****************************************************************************************
        // The header's offsets count UTF-8 bytes; each placeholder and each padded number is
        // eight characters, so replacing them keeps the offsets valid.
        private static string ConvertToHtmlFragment(string HtmlFragment) {
            StringBuilder builder = new StringBuilder();
            string headerFull = "Version:1.0\r\n" +
                                "StartHTML:<<<<<<<1\r\n" +
                                "EndHTML:<<<<<<<2\r\n" +
                                "StartFragment:<<<<<<<3\r\n" +
                                "EndFragment:<<<<<<<4\r\n" +
                                "StartSelection:<<<<<<<3\r\n" +
                                "EndSelection:<<<<<<<4\r\n";
            string prefix = "<!DOCTYPE HTML PUBLIC \"-//W3C//DTD HTML 4.0 Transitional//EN\">" +
                            "<HTML><HEAD></HEAD><BODY><!--StartFragment-->";
            string suffix = "<!--EndFragment--></BODY></HTML>";

            builder.Append(headerFull);
            int start = Encoding.UTF8.GetByteCount(builder.ToString());
            builder.Append(prefix);
            int fragmentStart = Encoding.UTF8.GetByteCount(builder.ToString());
            builder.Append(HtmlFragment);
            int fragmentEnd = Encoding.UTF8.GetByteCount(builder.ToString());
            builder.Append(suffix);
            int last = Encoding.UTF8.GetByteCount(builder.ToString());

            builder.Replace("<<<<<<<1", String.Format("{0,8}", start));
            builder.Replace("<<<<<<<2", String.Format("{0,8}", last));
            builder.Replace("<<<<<<<3", String.Format("{0,8}", fragmentStart));
            builder.Replace("<<<<<<<4", String.Format("{0,8}", fragmentEnd));

            return builder.ToString();
        }
    }
}
