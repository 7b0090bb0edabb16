// Stand-in for user32.dll on this host: the entry points Help Capture reaches, over X11 windows and Mono's controls.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Text;

namespace WinApi
{
    /// <summary>
    /// Methods carry the entry point's name and the parameters of Help Capture's declarations.
    /// Structures passed by reference are taken as type parameters and read or written through
    /// their native layout, as the real function would.
    /// </summary>
    public static class User32
    {
        const int GW_HWNDFIRST = 0, GW_HWNDLAST = 1, GW_HWNDNEXT = 2, GW_HWNDPREV = 3, GW_CHILD = 5;
        const int GA_PARENT = 1;
        const uint MAPVK_VSC_TO_VK = 1;
        const int MIIM_STRING = 0x40, MIIM_SUBMENU = 0x4, MIIM_TYPE = 0x10, MFT_SEPARATOR = 0x800;

        [StructLayout(LayoutKind.Sequential)]
        struct RECT
        {
            public int Left, Top, Right, Bottom;
        }

        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
        struct MENUITEMINFO
        {
            public int cbSize, fMask, fType, fState, wID;
            public IntPtr hSubMenu, hbmpChecked, hbmpUnchecked, dwItemData;
            public string dwTypeData;
            public int cch;
            public IntPtr hbmpItem;
        }

        // Menu handles handed out for Mono's Form.Menu menus (Win32 menus exist only there).
        static readonly List<System.Windows.Forms.Menu> menus = new List<System.Windows.Forms.Menu>();
        const int MenuHandleBase = 0x10000;

        /// <summary>Nothing to change: this host draws at the screen's own scale.</summary>
        public static bool SetProcessDPIAware()
        {
            return true;
        }

        /// <summary>A system-wide hotkey: a key grab on the X root window (see Keyboard).</summary>
        public static bool RegisterHotKey(IntPtr hWnd, int id, int fsModifiers, int vk)
        {
            return Keyboard.Register(hWnd, id, fsModifiers, vk);
        }

        public static bool UnregisterHotKey(IntPtr hWnd, int id)
        {
            return Keyboard.Unregister(hWnd, id);
        }

        /// <summary>
        /// MAPVK_VSC_TO_VK, the one map type asked for: the virtual key of a scan code, which is the
        /// X keycode on this host; 0 where there is none.
        /// </summary>
        public static uint MapVirtualKey(uint uCode, uint uMapType)
        {
            return uMapType == MAPVK_VSC_TO_VK ? (uint)Keyboard.VirtualKeyOfKeycode((int)uCode) : 0;
        }

        public static bool GetWindowRect<T>(IntPtr hWnd, ref T lpRect) where T : struct
        {
            if (!Windows.IsWindow(hWnd)) return false;
            var r = Windows.WindowRectangle(hWnd);
            lpRect = Windows.Reinterpret<RECT, T>(new RECT { Left = r.Left, Top = r.Top, Right = r.Right, Bottom = r.Bottom });
            return true;
        }

        public static IntPtr WindowFromPoint(Point Point)
        {
            return Windows.FromPoint(Point);
        }

        public static int GetWindowText(IntPtr hWnd, StringBuilder lpString, int nMaxCount)
        {
            return Windows.Copy(Windows.IsWindow(hWnd) ? Windows.Text(hWnd) : "", lpString, nMaxCount);
        }

        public static int GetClassName(IntPtr hWnd, StringBuilder lpClassName, int nMaxCount)
        {
            return Windows.Copy(Windows.IsWindow(hWnd) ? Windows.ClassName(hWnd) : "", lpClassName, nMaxCount);
        }

        /// <summary>Child and sibling windows in z-order (topmost first), as GetWindow walks them.</summary>
        public static IntPtr GetWindow(IntPtr hWnd, int uCmd)
        {
            if (!Windows.IsWindow(hWnd)) return IntPtr.Zero;
            if (uCmd == GW_CHILD)
            {
                var children = Windows.Children(hWnd);
                return children.Count > 0 ? children[0] : IntPtr.Zero;
            }
            var parent = Windows.Parent(hWnd);
            if (parent == IntPtr.Zero) return IntPtr.Zero;
            var siblings = Windows.Children(parent);
            int i = siblings.IndexOf(hWnd);
            switch (uCmd)
            {
                case GW_HWNDFIRST: return siblings[0];
                case GW_HWNDLAST: return siblings[siblings.Count - 1];
                case GW_HWNDNEXT: return i >= 0 && i + 1 < siblings.Count ? siblings[i + 1] : IntPtr.Zero;
                case GW_HWNDPREV: return i > 0 ? siblings[i - 1] : IntPtr.Zero;
                default: return IntPtr.Zero;
            }
        }

        /// <summary>GA_PARENT gives the parent (the desktop for a top-level window); GA_ROOT and GA_ROOTOWNER the top-level window.</summary>
        public static IntPtr GetAncestor(IntPtr hWnd, int gaFlags)
        {
            var desktop = Windows.Desktop;
            if (!Windows.IsWindow(hWnd) || hWnd == desktop) return IntPtr.Zero;
            if (gaFlags == GA_PARENT) return Windows.Parent(hWnd);
            var parent = Windows.Parent(hWnd);
            while (parent != IntPtr.Zero && parent != desktop)
            {
                hWnd = parent;
                parent = Windows.Parent(hWnd);
            }
            return hWnd;
        }

        static System.Windows.Forms.Menu MenuOf(int hMenu)
        {
            lock (menus)
            {
                int i = hMenu - MenuHandleBase;
                return i >= 0 && i < menus.Count ? menus[i] : null;
            }
        }

        static int HandleOf(System.Windows.Forms.Menu menu)
        {
            lock (menus)
            {
                int i = menus.IndexOf(menu);
                if (i < 0)
                {
                    menus.Add(menu);
                    i = menus.Count - 1;
                }
                return MenuHandleBase + i;
            }
        }

        /// <summary>A form's MainMenu; X windows and other controls have no menu bar.</summary>
        public static int GetMenu(int hWnd)
        {
            var form = Windows.ControlOf(new IntPtr(hWnd)) as System.Windows.Forms.Form;
            return form != null && form.Menu != null ? HandleOf(form.Menu) : 0;
        }

        public static int GetMenuItemCount(int hMenu)
        {
            var menu = MenuOf(hMenu);
            return menu == null ? -1 : menu.MenuItems.Count;
        }

        public static int GetSubMenu(int hMenu, int nPos)
        {
            var menu = MenuOf(hMenu);
            if (menu == null || nPos < 0 || nPos >= menu.MenuItems.Count) return 0;
            var item = menu.MenuItems[nPos];
            return item.MenuItems.Count > 0 ? HandleOf(item) : 0;
        }

        /// <summary>
        /// Fills the type, text and submenu that fMask asks for. Items are found by position only:
        /// Mono's menu items carry no command identifiers.
        /// </summary>
        public static bool GetMenuItemInfo<T>(int hMenu, int uItem, bool fByPosition, ref T lpmii) where T : struct
        {
            var menu = MenuOf(hMenu);
            if (menu == null || !fByPosition || uItem < 0 || uItem >= menu.MenuItems.Count) return false;
            var item = menu.MenuItems[uItem];
            var info = Windows.Reinterpret<T, MENUITEMINFO>(lpmii);
            if ((info.fMask & (MIIM_TYPE | MIIM_STRING)) != 0)
            {
                if (item.Text == "-")
                {
                    info.fType = MFT_SEPARATOR;
                    info.cch = 0;
                }
                else
                {
                    var text = item.Text ?? "";
                    if (info.cch > 0 && text.Length > info.cch - 1) text = text.Substring(0, info.cch - 1);
                    info.fType = 0;
                    info.dwTypeData = text;
                    info.cch = text.Length;
                }
            }
            if ((info.fMask & MIIM_SUBMENU) != 0)
                info.hSubMenu = new IntPtr(item.MenuItems.Count > 0 ? HandleOf(item) : 0);
            lpmii = Windows.Reinterpret<MENUITEMINFO, T>(info);
            return true;
        }
    }
}
