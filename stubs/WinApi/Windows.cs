// Stand-in for the window manager part of user32.dll on this host: windows are X11 windows (own libX11 calls) and Mono's own controls.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace WinApi
{
    /// <summary>
    /// Windows-style window handles over X11. A handle is an X window id; for Mono's controls it is
    /// Control.Handle, the inner ("client") X window, whose parent ("whole") window is the outer
    /// frame. The desktop is the X root window.
    /// </summary>
    internal static class Windows
    {
        const string LibX11 = "libX11.so.6";
        const int InputOnly = 2, IsViewable = 2;

        [StructLayout(LayoutKind.Sequential)]
        struct XWindowAttributes
        {
            public int x, y, width, height, border_width, depth;
            public IntPtr visual, root;
            public int c_class, bit_gravity, win_gravity, backing_store;
            public IntPtr backing_planes, backing_pixel;
            public int save_under;
            public IntPtr colormap;
            public int map_installed, map_state;
            public IntPtr all_event_masks, your_event_mask, do_not_propagate_mask;
            public int override_redirect;
            public IntPtr screen;
        }

        [StructLayout(LayoutKind.Sequential)]
        struct XClassHint
        {
            public IntPtr res_name, res_class;
        }

        [DllImport(LibX11)] static extern IntPtr XOpenDisplay(IntPtr name);
        [DllImport(LibX11)] static extern IntPtr XDefaultRootWindow(IntPtr display);
        [DllImport(LibX11)] static extern int XQueryTree(IntPtr display, IntPtr w, out IntPtr root, out IntPtr parent, out IntPtr children, out int count);
        [DllImport(LibX11)] static extern int XGetWindowAttributes(IntPtr display, IntPtr w, out XWindowAttributes attributes);
        [DllImport(LibX11)] static extern int XTranslateCoordinates(IntPtr display, IntPtr src, IntPtr dest, int x, int y, out int destX, out int destY, out IntPtr child);
        [DllImport(LibX11)] static extern int XFetchName(IntPtr display, IntPtr w, out IntPtr name);
        [DllImport(LibX11)] static extern int XGetClassHint(IntPtr display, IntPtr w, out XClassHint hint);
        [DllImport(LibX11)] static extern int XFree(IntPtr data);
        [DllImport(LibX11)] static extern IntPtr XInternAtom(IntPtr display, string name, bool onlyIfExists);
        [DllImport(LibX11)] static extern int XGetWindowProperty(IntPtr display, IntPtr w, IntPtr property, IntPtr offset, IntPtr length, bool delete, IntPtr reqType,
            out IntPtr actualType, out int actualFormat, out IntPtr items, out IntPtr bytesAfter, out IntPtr data);

        internal static readonly object sync = new object();
        static IntPtr display;

        /// <summary>
        /// Opened on first use. Windows Forms is started first, so that its X error handler, not
        /// Xlib's default one that ends the process, sees a window that has gone meanwhile.
        /// </summary>
        internal static IntPtr Display
        {
            get
            {
                if (display == IntPtr.Zero)
                {
                    var started = Cursor.Position;
                    display = XOpenDisplay(IntPtr.Zero);
                    if (display == IntPtr.Zero) throw new InvalidOperationException("No X display can be opened.");
                }
                return display;
            }
        }

        public static IntPtr Desktop
        {
            get { lock (sync) return XDefaultRootWindow(Display); }
        }

        /// <summary>The Mono control a handle names, if it is one of this program's.</summary>
        public static System.Windows.Forms.Control ControlOf(IntPtr hWnd)
        {
            return hWnd == IntPtr.Zero ? null : System.Windows.Forms.Control.FromHandle(hWnd);
        }

        /// <summary>The X children of an X window, topmost first.</summary>
        static IntPtr[] XChildren(IntPtr w, out IntPtr parent)
        {
            lock (sync)
            {
                IntPtr root, list;
                int count;
                parent = IntPtr.Zero;
                if (XQueryTree(Display, w, out root, out parent, out list, out count) == 0) return new IntPtr[0];
                var result = new IntPtr[count];
                for (int i = 0; i < count; i++) result[count - 1 - i] = Marshal.ReadIntPtr(list, i * IntPtr.Size);
                if (list != IntPtr.Zero) XFree(list);
                return result;
            }
        }

        static bool Attributes(IntPtr w, out XWindowAttributes a)
        {
            lock (sync) return XGetWindowAttributes(Display, w, out a) != 0;
        }

        /// <summary>
        /// The program's window that a top-level X window stands for. A window manager puts each
        /// program's window into a frame of its own, without WM_NAME or WM_CLASS; the program's
        /// window is the one inside that carries WM_STATE, found breadth first. Without a window
        /// manager, or for a window in no frame, it is the top-level window itself.
        /// </summary>
        static IntPtr ClientOf(IntPtr topLevel)
        {
            IntPtr parent;
            var queue = new Queue<IntPtr>();
            queue.Enqueue(topLevel);
            while (queue.Count > 0)
            {
                var w = queue.Dequeue();
                if (HasWmState(w)) return w;
                foreach (var child in XChildren(w, out parent)) queue.Enqueue(child);
            }
            return topLevel;
        }

        /// <summary>Carries WM_STATE: a program's top-level window that a window manager manages.</summary>
        static bool HasWmState(IntPtr w)
        {
            IntPtr type, items, after, data;
            int format;
            lock (sync)
            {
                var wmState = XInternAtom(Display, "WM_STATE", true);
                if (wmState == IntPtr.Zero || XGetWindowProperty(Display, w, wmState, IntPtr.Zero, IntPtr.Zero, false, IntPtr.Zero, out type, out format, out items, out after, out data) != 0) return false;
                if (data != IntPtr.Zero) XFree(data);
                return type != IntPtr.Zero;
            }
        }

        /// <summary>The X window that is the outer frame of a handle.</summary>
        static IntPtr Outer(IntPtr hWnd)
        {
            IntPtr parent;
            if (ControlOf(hWnd) == null) return hWnd;
            XChildren(hWnd, out parent);
            return parent;
        }

        /// <summary>The handle for an X window: a Mono control's outer window stands for its control.</summary>
        static IntPtr HandleOf(IntPtr w)
        {
            IntPtr parent;
            if (ControlOf(w) != null) return w;
            var children = XChildren(w, out parent);
            return children.Length == 1 && ControlOf(children[0]) != null ? children[0] : w;
        }

        /// <summary>The X window's rectangle in screen coordinates, with its border if asked; empty for no window.</summary>
        static Rectangle ScreenRectangle(IntPtr w, bool withBorder = false)
        {
            XWindowAttributes a;
            int x, y;
            IntPtr child;
            if (w == IntPtr.Zero || !Attributes(w, out a)) return Rectangle.Empty;
            lock (sync) XTranslateCoordinates(Display, w, XDefaultRootWindow(Display), 0, 0, out x, out y, out child);
            var r = new Rectangle(x, y, a.width, a.height);
            if (withBorder) r.Inflate(a.border_width, a.border_width);
            return r;
        }

        public static bool IsWindow(IntPtr hWnd)
        {
            XWindowAttributes a;
            return hWnd != IntPtr.Zero && Attributes(hWnd, out a);
        }

        /// <summary>The outer rectangle in screen coordinates: the outer X window with its border.</summary>
        public static Rectangle WindowRectangle(IntPtr hWnd)
        {
            return ScreenRectangle(Outer(hWnd), true);
        }

        /// <summary>The client area in screen coordinates, within the outer frame.</summary>
        public static Rectangle ClientRectangle(IntPtr hWnd)
        {
            var r = ScreenRectangle(hWnd);
            r.Intersect(WindowRectangle(hWnd));
            return r;
        }

        /// <summary>Shown on screen: the outer window and all its ancestors are mapped.</summary>
        public static bool IsVisible(IntPtr hWnd)
        {
            XWindowAttributes a;
            return Attributes(Outer(hWnd), out a) && a.map_state == IsViewable;
        }

        /// <summary>
        /// The parent handle; the desktop for a top-level window (also inside a window manager's
        /// frame), zero for the desktop.
        /// </summary>
        public static IntPtr Parent(IntPtr hWnd)
        {
            IntPtr parent, outer = Outer(hWnd);
            if (hWnd == Desktop) return IntPtr.Zero;
            XChildren(outer, out parent);
            if (parent != Desktop && HasWmState(outer)) return Desktop;
            return parent == IntPtr.Zero || parent == Desktop ? parent : HandleOf(parent);
        }

        /// <summary>
        /// Another program's window, named by WM_NAME or WM_CLASS. The X windows inside it belong
        /// to its toolkit, not to the program, and are not windows of their own here.
        /// </summary>
        static bool IsForeignClient(IntPtr w)
        {
            if (w == Desktop || ControlOf(HandleOf(w)) != null) return false;
            return Text(w).Length > 0 || ClassName(w).Length > 0;
        }

        /// <summary>The direct child windows, topmost first; the desktop's are the programs' windows.</summary>
        public static List<IntPtr> Children(IntPtr hWnd)
        {
            IntPtr parent;
            var result = new List<IntPtr>();
            if (IsForeignClient(hWnd)) return result;
            foreach (var w in XChildren(hWnd, out parent))
            {
                XWindowAttributes a;
                if (Attributes(w, out a) && a.c_class != InputOnly) result.Add(HandleOf(hWnd == Desktop ? ClientOf(w) : w));
            }
            return result;
        }

        /// <summary>
        /// The deepest shown window containing the screen point (another program's window counts as
        /// one), the desktop if no other does. As on Windows, disabled windows are passed over and
        /// a control's Region, where set, bounds the part of it that counts; a window manager's
        /// frame is no window of its own: the program's window inside stands for it.
        /// </summary>
        public static IntPtr FromPoint(Point pt)
        {
            IntPtr found = Desktop, parent;
            bool deeper = true;
            while (deeper && !IsForeignClient(found))
            {
                deeper = false;
                foreach (var w in XChildren(found, out parent))
                {
                    XWindowAttributes a;
                    if (!Attributes(w, out a) || a.c_class == InputOnly || a.map_state != IsViewable) continue;
                    if (!ScreenRectangle(w).Contains(pt)) continue;
                    var inner = found == Desktop ? ClientOf(w) : w;
                    var control = ControlOf(HandleOf(inner));
                    if (control != null && !control.Enabled) continue;
                    if (control != null && control.Region != null && !control.Region.IsVisible(control.PointToClient(pt))) continue;
                    found = inner;
                    deeper = true;
                    break;
                }
            }
            return HandleOf(found);
        }

        /// <summary>The window text: a control's Text, else the X window's WM_NAME.</summary>
        public static string Text(IntPtr hWnd)
        {
            var control = ControlOf(hWnd);
            if (control != null) return control.Text ?? "";
            IntPtr name;
            lock (sync)
            {
                if (XFetchName(Display, hWnd, out name) == 0 || name == IntPtr.Zero) return "";
                var text = Marshal.PtrToStringAnsi(name);
                XFree(name);
                return text;
            }
        }

        /// <summary>
        /// The window class: "WindowsForms10." and the control's type for Mono's controls (Mono
        /// sets no WM_CLASS), else the class part of the X window's WM_CLASS.
        /// </summary>
        public static string ClassName(IntPtr hWnd)
        {
            var control = ControlOf(hWnd);
            if (control != null) return "WindowsForms10." + control.GetType().Name;
            XClassHint hint;
            lock (sync)
            {
                if (XGetClassHint(Display, hWnd, out hint) == 0) return "";
                var text = hint.res_class == IntPtr.Zero ? "" : Marshal.PtrToStringAnsi(hint.res_class);
                if (hint.res_name != IntPtr.Zero) XFree(hint.res_name);
                if (hint.res_class != IntPtr.Zero) XFree(hint.res_class);
                return text;
            }
        }

        /// <summary>
        /// Copies as much of text into buffer as fits with its terminating zero, as the API's
        /// string functions do; returns the count copied, or the text's length without a buffer.
        /// </summary>
        public static int Copy(string text, System.Text.StringBuilder buffer, int max)
        {
            if (buffer == null) return text.Length;
            if (max <= 0) return 0;
            if (text.Length > max - 1) text = text.Substring(0, max - 1);
            buffer.Length = 0;
            buffer.Append(text);
            return text.Length;
        }

        /// <summary>Copies a structure through its native layout, as a native call would see it.</summary>
        public static TTo Reinterpret<TFrom, TTo>(TFrom value)
        {
            IntPtr block = Marshal.AllocHGlobal(Math.Max(Marshal.SizeOf(typeof(TFrom)), Marshal.SizeOf(typeof(TTo))));
            try
            {
                Marshal.StructureToPtr(value, block, false);
                var result = (TTo)Marshal.PtrToStructure(block, typeof(TTo));
                Marshal.DestroyStructure(block, typeof(TFrom));
                return result;
            }
            finally
            {
                Marshal.FreeHGlobal(block);
            }
        }
    }
}
