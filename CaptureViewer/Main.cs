/*
 * Hosts one CaptureViewerControl in a top-most window that it fills and anchors to all four edges.
 * It passes the control an optional XML source path and a text type, both taken from the command
 * line. It also keeps the window's state and bounds in the current user's registry between runs.
 * Main picks a constructor by argument count, the Load handler restores the position before
 * handing the stored values to the control, and Closing saves the position under a subkey named
 * after the executing assembly. With more than two arguments, Main returns without showing a
 * window.
 */
using System;
using System.Windows.Forms;

using Microsoft.Win32;

using System.Reflection;

namespace CaptureViewer {
    public class CaptureViewerForm : System.Windows.Forms.Form {
        private System.ComponentModel.IContainer components;

        //*****************************************************************************************
        protected override void Dispose(bool disposing) {
            // The null check matters because InitializeComponent never assigns components.
            if (disposing && components != null) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        //*****************************************************************************************
        private void InitializeComponent() {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(CaptureViewerForm));
            this.SyraLioHelpProvider = new System.Windows.Forms.HelpProvider();
            this.CaptureViewerControl = new CaptureViewerControl.CaptureViewerControl();
            this.SuspendLayout();
            this.SyraLioHelpProvider.HelpNamespace = "HelpCapture.chm";
            this.CaptureViewerControl.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.SyraLioHelpProvider.SetHelpKeyword(this.CaptureViewerControl, "captureviewer.htm");
            this.SyraLioHelpProvider.SetHelpNavigator(this.CaptureViewerControl, System.Windows.Forms.HelpNavigator.Topic);
            this.CaptureViewerControl.Location = new System.Drawing.Point(0, 0);
            this.CaptureViewerControl.Name = "CaptureViewerControl";
            this.SyraLioHelpProvider.SetShowHelp(this.CaptureViewerControl, true);
            this.CaptureViewerControl.Size = new System.Drawing.Size(522, 423);
            this.CaptureViewerControl.TabIndex = 0;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(521, 420);
            this.Controls.Add(this.CaptureViewerControl);
            this.SyraLioHelpProvider.SetHelpKeyword(this, "captureviewer.htm");
            this.SyraLioHelpProvider.SetHelpNavigator(this, System.Windows.Forms.HelpNavigator.Topic);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "CaptureViewerForm";
            this.SyraLioHelpProvider.SetShowHelp(this, true);
            this.Text = "Capture Viewer - drag and drop items onto your editor";
            this.TopMost = true;
            this.Load += new System.EventHandler(this.CaptureViewerForm_Load);
            this.Closing += new System.ComponentModel.CancelEventHandler(this.CaptureViewerForm_Closing);
            this.ResumeLayout(false);

        }


        private CaptureViewerControl.CaptureViewerControl CaptureViewerControl;
        private System.Windows.Forms.HelpProvider SyraLioHelpProvider;

        private string _XmlSourceFile = "";
        /// <summary>
        /// Only the two-argument constructor changes this, and only to "plain".
        /// </summary>
        private string _TextType = "html";

        public CaptureViewerForm() {
            InitializeComponent();
         }

        public CaptureViewerForm(string XmlSourceFile) {
            _XmlSourceFile = XmlSourceFile;
            InitializeComponent();
        }

        public CaptureViewerForm(string XmlSourceFile, string param) {
            _XmlSourceFile = XmlSourceFile;

            // The comparison ignores case, so "-TEXT=Plain" also selects plain; any other second
            // argument keeps "html".
            if (0 == String.Compare(param, "-text=plain", true))
                _TextType = "plain";

            InitializeComponent();
        }

        private void CaptureViewerForm_Load(object sender, System.EventArgs e) {
            // Load runs before the form is first shown, so the restored bounds apply without a
            // visible jump.
            RestorePosition();

            CaptureViewerControl.TextType = _TextType;

            // An empty path, the default with no arguments, leaves Datasource unset.
            if (_XmlSourceFile.Length > 0)
                CaptureViewerControl.Datasource = _XmlSourceFile;
        }

        private void CaptureViewerForm_Closing(object sender, System.ComponentModel.CancelEventArgs e) {
            SavePosition();
        }

        //****************************************************************************
        // Store/Restore form position to registry between sessions
        private void SavePosition() {
            // Any registry failure is swallowed, so a failed save never blocks closing.
            try {
                string AppName = Assembly.GetExecutingAssembly().GetName().Name;
                // Open the application's subkey of the "SOFTWARE" key, creating it if necessary:
                RegistryKey key = Registry.CurrentUser.OpenSubKey("Software\\" + AppName, true);
                // If it doesn't exist, create a sub key of "SOFTWARE":
                if (key == null) {
                    RegistryKey SoftKey = Registry.CurrentUser.OpenSubKey("SOFTWARE", true);
                    SoftKey.CreateSubKey(AppName).Close();
                    SoftKey.Close();
                    // Open the subkey just created:
                    key = Registry.CurrentUser.OpenSubKey("Software\\" + AppName, true);
                }
                // If the subkey still cannot be opened after creation, nothing is stored.
                if (key == null) return;
                // An enum is neither an int nor a string, so SetValue stores its name as a string,
                // such as "Maximized", which RestorePosition compares against.
                key.SetValue("WindowState", WindowState);
                // When maximized, DesktopBounds holds the maximized rectangle, but RestorePosition
                // ignores it in that case. A minimized window's bounds lie off screen, so its
                // normal bounds are stored instead.
                System.Drawing.Rectangle bounds = WindowState == FormWindowState.Minimized ? RestoreBounds : DesktopBounds;
                key.SetValue("X", bounds.X);
                key.SetValue("Y", bounds.Y);
                key.SetValue("Height", bounds.Height);
                key.SetValue("Width", bounds.Width);
                key.Close();
            } catch { }
        }

        //****************************************************************************
        private void RestorePosition() {
            try {
                string AppName = Assembly.GetExecutingAssembly().GetName().Name;
                // Open the application's subkey of the "SOFTWARE" key:
                RegistryKey key = Registry.CurrentUser.OpenSubKey("Software\\" + AppName, true);
                if (key == null) return;
                // If WindowState is missing, GetValue returns null and ToString throws; the catch
                // then leaves the designer size in place. When maximized, only the state is
                // restored and the stored bounds are ignored.
                if (key.GetValue("WindowState").ToString() == "Maximized") {
                    WindowState = FormWindowState.Maximized;
                    key.Close();
                    return;
                }

                // Missing values fall back to the current DesktopBounds. Negative coordinates are
                // clamped, so a stored X of -8 becomes 0, and widths or heights under 30 become
                // 30.
                int PosX = (int)key.GetValue("X", DesktopBounds.X);
                if (PosX < 0) PosX = 0;

                int PosY = (int)key.GetValue("Y", DesktopBounds.Y);
                if (PosY < 0) PosY = 0;

                int PosWidth = (int)key.GetValue("Width", DesktopBounds.Width);
                if (PosWidth < 30) PosWidth = 30;

                int PosHeight = (int)key.GetValue("Height", DesktopBounds.Height);
                if (PosHeight < 30) PosHeight = 30;

                DesktopBounds = new System.Drawing.Rectangle(PosX, PosY, PosWidth, PosHeight);

                key.Close();
            } catch { }
        }
    }

    static class Program {
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [STAThread]
        static void Main(string[] args) {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            // Each argument count maps to one constructor: none, a source path, or a path plus a
            // text-type switch.
            if (args.Length == 0) {
                Application.Run(new CaptureViewerForm());
            }
            else if (args.Length == 1) {
                Application.Run(new CaptureViewerForm(args[0]));
            }
            else if (args.Length == 2) {
                Application.Run(new CaptureViewerForm(args[0], args[1]));
            }
        }
    }
}
