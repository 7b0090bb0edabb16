// Stand-in for the keyboard part of user32.dll on this host: virtual keys as X keysyms and keycodes, and system-wide hotkeys as passive key grabs on the X root window.
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;

namespace WinApi
{
    /// <summary>
    /// A key's X keycode stands for its scan code. A hotkey grabs its key with its modifiers on the
    /// root window, with and without Caps Lock and Num Lock, so that the X server hands the key to
    /// this program whichever window has the focus; each press is sent to the registering window
    /// as WM_HOTKEY on that window's thread. As on Windows, a key that another hotkey or another
    /// program holds cannot be registered, and a window's hotkeys go with the window.
    /// </summary>
    internal static class Keyboard
    {
        const string LibX11 = "libX11.so.6";
        const int KeyPress = 2, GrabModeAsync = 1, BadAccess = 10, WM_HOTKEY = 0x312;
        const int MOD_ALT = 1, MOD_CONTROL = 2, MOD_SHIFT = 4, MOD_WIN = 8;
        const uint ShiftMask = 1, LockMask = 2, ControlMask = 4, Mod1Mask = 8, Mod2Mask = 0x10, Mod4Mask = 0x40;
        static readonly uint[] locks = { 0, LockMask, Mod2Mask, LockMask | Mod2Mask };

        [StructLayout(LayoutKind.Sequential)]
        struct XKeyEvent
        {
            public int type;
            public IntPtr serial;
            public int send_event;
            public IntPtr display, window, root, subwindow, time;
            public int x, y, x_root, y_root;
            public uint state, keycode;
            public int same_screen;
        }

        [StructLayout(LayoutKind.Sequential)]
        struct XErrorEvent
        {
            public int type;
            public IntPtr display, resourceid, serial;
            public byte error_code, request_code, minor_code;
        }

        delegate int XErrorHandler(IntPtr display, ref XErrorEvent e);

        [DllImport(LibX11)] static extern IntPtr XSetErrorHandler(XErrorHandler handler);
        [DllImport(LibX11, EntryPoint = "XSetErrorHandler")] static extern IntPtr XRestoreErrorHandler(IntPtr handler);
        [DllImport(LibX11)] static extern int XSync(IntPtr display, bool discard);
        [DllImport(LibX11)] static extern byte XKeysymToKeycode(IntPtr display, IntPtr keysym);
        [DllImport(LibX11)] static extern IntPtr XKeycodeToKeysym(IntPtr display, byte keycode, int index);
        [DllImport(LibX11)] static extern int XGrabKey(IntPtr display, int keycode, uint modifiers, IntPtr grabWindow, bool ownerEvents, int pointerMode, int keyboardMode);
        [DllImport(LibX11)] static extern int XUngrabKey(IntPtr display, int keycode, uint modifiers, IntPtr grabWindow);
        [DllImport(LibX11)] static extern int XPending(IntPtr display);
        [DllImport(LibX11)] static extern int XNextEvent(IntPtr display, IntPtr e);
        [DllImport(LibX11)] static extern int XFlush(IntPtr display);

        // Virtual keys with keysyms of their own; digits, letters, keypad digits and F1 to F24 follow a rule.
        static readonly int[,] named =
        {
            { 0x08, 0xFF08 }, { 0x09, 0xFF09 }, { 0x0D, 0xFF0D }, { 0x10, 0xFFE1 }, { 0x10, 0xFFE2 }, { 0x11, 0xFFE3 }, { 0x11, 0xFFE4 },
            { 0x12, 0xFFE9 }, { 0x12, 0xFFEA }, { 0x13, 0xFF13 }, { 0x14, 0xFFE5 }, { 0x1B, 0xFF1B }, { 0x20, 0x20 }, { 0x21, 0xFF55 },
            { 0x22, 0xFF56 }, { 0x23, 0xFF57 }, { 0x24, 0xFF50 }, { 0x25, 0xFF51 }, { 0x26, 0xFF52 }, { 0x27, 0xFF53 }, { 0x28, 0xFF54 },
            { 0x2C, 0xFF61 }, { 0x2D, 0xFF63 }, { 0x2E, 0xFFFF }, { 0x5B, 0xFFEB }, { 0x5C, 0xFFEC }, { 0x90, 0xFF7F }, { 0x91, 0xFF14 }
        };

        class Hotkey
        {
            public Control window;
            public IntPtr hWnd;
            public int id, fsModifiers, vk, keycode;
            public uint modifiers;
        }

        static readonly List<Hotkey> hotkeys = new List<Hotkey>();
        static readonly MethodInfo wndProc = typeof(Control).GetMethod("WndProc", BindingFlags.Instance | BindingFlags.NonPublic, null, new[] { typeof(Message).MakeByRefType() }, null);
        static readonly XErrorHandler onGrabError = OnGrabError;
        static bool grabRefused;
        static Thread listener;

        static int KeysymOf(int vk)
        {
            if (vk >= 0x30 && vk <= 0x39) return vk;
            if (vk >= 0x41 && vk <= 0x5A) return vk + 0x20;
            if (vk >= 0x60 && vk <= 0x69) return 0xFFB0 + vk - 0x60;
            if (vk >= 0x70 && vk <= 0x87) return 0xFFBE + vk - 0x70;
            for (int i = 0; i < named.GetLength(0); i++)
                if (named[i, 0] == vk) return named[i, 1];
            return 0;
        }

        static int VirtualKeyOf(int keysym)
        {
            if (keysym >= 0x30 && keysym <= 0x39 || keysym >= 0x41 && keysym <= 0x5A) return keysym;
            if (keysym >= 0x61 && keysym <= 0x7A) return keysym - 0x20;
            if (keysym >= 0xFFB0 && keysym <= 0xFFB9) return 0x60 + keysym - 0xFFB0;
            if (keysym >= 0xFFBE && keysym <= 0xFFD5) return 0x70 + keysym - 0xFFBE;
            for (int i = 0; i < named.GetLength(0); i++)
                if (named[i, 1] == keysym) return named[i, 0];
            return 0;
        }

        /// <summary>The X keycode of a virtual key, 0 for a key this keyboard lacks.</summary>
        static int KeycodeOf(int vk)
        {
            int keysym = KeysymOf(vk);
            if (keysym == 0) return 0;
            lock (Windows.sync) return XKeysymToKeycode(Windows.Display, new IntPtr(keysym));
        }

        /// <summary>The virtual key of an X keycode (its unshifted keysym), 0 for none.</summary>
        public static int VirtualKeyOfKeycode(int keycode)
        {
            if (keycode <= 0 || keycode > 255) return 0;
            lock (Windows.sync) return VirtualKeyOf(XKeycodeToKeysym(Windows.Display, (byte)keycode, 0).ToInt32());
        }

        public static bool Register(IntPtr hWnd, int id, int fsModifiers, int vk)
        {
            var window = Windows.ControlOf(hWnd);
            int keycode = KeycodeOf(vk);
            if (window == null || keycode == 0) return false;
            var hotkey = new Hotkey { window = window, hWnd = hWnd, id = id, fsModifiers = fsModifiers, vk = vk, keycode = keycode };
            if ((fsModifiers & MOD_ALT) != 0) hotkey.modifiers |= Mod1Mask;
            if ((fsModifiers & MOD_CONTROL) != 0) hotkey.modifiers |= ControlMask;
            if ((fsModifiers & MOD_SHIFT) != 0) hotkey.modifiers |= ShiftMask;
            if ((fsModifiers & MOD_WIN) != 0) hotkey.modifiers |= Mod4Mask;
            lock (Windows.sync)
            {
                if (hotkeys.Exists(h => h.keycode == keycode && h.modifiers == hotkey.modifiers)) return false;
                // Another program's grab of the key is refused with BadAccess, which comes back by XSync.
                XSync(Windows.Display, false);
                grabRefused = false;
                var previous = XSetErrorHandler(onGrabError);
                foreach (var lockMask in locks)
                    XGrabKey(Windows.Display, keycode, hotkey.modifiers | lockMask, Windows.Desktop, false, GrabModeAsync, GrabModeAsync);
                XSync(Windows.Display, false);
                XRestoreErrorHandler(previous);
                if (grabRefused)
                {
                    Ungrab(hotkey);
                    return false;
                }
                hotkeys.Add(hotkey);
                if (!hotkeys.Exists(h => h.window == window && h != hotkey))
                    window.HandleDestroyed += (sender, e) => hotkeys.FindAll(h => h.window == window).ForEach(h => Unregister(h.hWnd, h.id));
                if (listener == null)
                {
                    listener = new Thread(Listen) { IsBackground = true, Name = "WinApi hotkeys" };
                    listener.Start();
                }
            }
            return true;
        }

        /// <summary>Releases the hotkey's key grab.</summary>
        public static bool Unregister(IntPtr hWnd, int id)
        {
            lock (Windows.sync)
            {
                var hotkey = hotkeys.Find(h => h.hWnd == hWnd && h.id == id);
                if (hotkey == null) return false;
                hotkeys.Remove(hotkey);
                Ungrab(hotkey);
                return true;
            }
        }

        static void Ungrab(Hotkey hotkey)
        {
            foreach (var lockMask in locks)
                XUngrabKey(Windows.Display, hotkey.keycode, hotkey.modifiers | lockMask, Windows.Desktop);
            XFlush(Windows.Display);
        }

        static int OnGrabError(IntPtr display, ref XErrorEvent e)
        {
            if (e.error_code == BadAccess) grabRefused = true;
            return 0;
        }

        /// <summary>Reads the grabbed key presses from the X connection and posts WM_HOTKEY for each.</summary>
        static void Listen()
        {
            IntPtr buffer = Marshal.AllocHGlobal(24 * IntPtr.Size);   // an XEvent is 24 longs
            while (true)
            {
                lock (Windows.sync)
                    while (XPending(Windows.Display) > 0)
                    {
                        XNextEvent(Windows.Display, buffer);
                        var e = (XKeyEvent)Marshal.PtrToStructure(buffer, typeof(XKeyEvent));
                        if (e.type != KeyPress) continue;
                        foreach (var hotkey in hotkeys)
                            if (hotkey.keycode == e.keycode && hotkey.modifiers == (e.state & (ShiftMask | ControlMask | Mod1Mask | Mod4Mask)))
                                Post(hotkey);
                    }
                Thread.Sleep(20);
            }
        }

        /// <summary>WM_HOTKEY: the id in WParam, the modifiers and the virtual key in LParam's low and high word.</summary>
        static void Post(Hotkey hotkey)
        {
            var window = hotkey.window;
            if (window.IsDisposed || !window.IsHandleCreated) return;
            var message = Message.Create(hotkey.hWnd, WM_HOTKEY, new IntPtr(hotkey.id), new IntPtr(hotkey.fsModifiers | hotkey.vk << 16));
            window.BeginInvoke(new Action(() => wndProc.Invoke(window, new object[] { message })));
        }
    }
}
