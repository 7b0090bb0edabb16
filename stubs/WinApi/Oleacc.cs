// Stand-in for oleacc.dll on this host: accessible objects of X11 windows and Mono's controls, role and state words.
using System;
using System.Drawing;
using System.Text;

namespace WinApi
{
    /// <summary>
    /// Methods carry the entry point's name and the parameters of Help Capture's declarations;
    /// results are HRESULTs as oleacc gives them.
    /// </summary>
    public static class Oleacc
    {
        const int S_OK = 0, S_FALSE = 1, E_INVALIDARG = unchecked((int)0x80070057), E_FAIL = unchecked((int)0x80004005);
        const int OBJID_WINDOW = 0, OBJID_CLIENT = -4;

        static readonly string[] roles =
        {
            null, "title bar", "menu bar", "scroll bar", "grip", "sound", "cursor", "caret", "alert", "window",
            "client", "popup menu", "menu item", "tool tip", "application", "document", "pane", "chart", "dialog", "border",
            "grouping", "separator", "tool bar", "status bar", "table", "column header", "row header", "column", "row", "cell",
            "link", "help balloon", "character", "list", "list item", "outline", "outline item", "page tab", "property page", "indicator",
            "graphic", "text", "editable text", "push button", "check box", "radio button", "combo box", "drop down", "progress bar", "dial",
            "hot key field", "slider", "spin box", "diagram", "animation", "equation", "drop down button", "menu button", "grid drop down button", "white space",
            "page tab list", "clock", "split button", "IME", "accelerator"
        };

        // One word per state bit, from bit 0 (STATE_UNAVAILABLE) upwards.
        static readonly string[] states =
        {
            "unavailable", "selected", "focused", "pressed", "checked", "mixed", "read only", "hot tracked",
            "default", "expanded", "collapsed", "busy", "floating", "marquee", "animated", "invisible",
            "offscreen", "sizeable", "moveable", "self voicing", "focusable", "selectable", "linked", "traversed",
            "multiple selectable", "extended selectable", "alert low", "alert medium", "alert high", "protected", "has popup"
        };

        /// <summary>The client part of the deepest window under the point, with CHILDID_SELF.</summary>
        public static IntPtr AccessibleObjectFromPoint(Point pt, ref Accessibility.IAccessible accObj, ref object ChildID)
        {
            var hWnd = Windows.FromPoint(pt);
            if (hWnd == IntPtr.Zero)
            {
                accObj = null;
                return new IntPtr(E_FAIL);
            }
            accObj = new IAccessible(hWnd, true);
            ChildID = 0;
            return new IntPtr(S_OK);
        }

        /// <summary>OBJID_WINDOW gives the window part, OBJID_CLIENT the client part; no other parts exist here.</summary>
        public static int AccessibleObjectFromWindow(IntPtr Hwnd, int dwId, ref Guid riid, ref object ppvObject)
        {
            ppvObject = null;
            if (!Windows.IsWindow(Hwnd)) return E_FAIL;
            if (dwId != OBJID_WINDOW && dwId != OBJID_CLIENT) return E_INVALIDARG;
            ppvObject = new IAccessible(Hwnd, dwId == OBJID_CLIENT);
            return S_OK;
        }

        public static int WindowFromAccessibleObject(Accessibility.IAccessible pacc, ref IntPtr phwnd)
        {
            var own = pacc as IAccessible;
            if (own == null) return E_INVALIDARG;
            phwnd = own.Handle;
            return S_OK;
        }

        /// <summary>Children from the 0-based iChildStart on, all full objects; S_FALSE when fewer than asked.</summary>
        public static uint AccessibleChildren(Accessibility.IAccessible paccContainer, int iChildStart, int cChildren, object[] rgvarChildren, ref int pcObtained)
        {
            var own = paccContainer as IAccessible;
            pcObtained = 0;
            if (own == null || rgvarChildren == null || iChildStart < 0) return unchecked((uint)E_INVALIDARG);
            var children = own.Children;
            for (int i = iChildStart; i < children.Count && pcObtained < cChildren && pcObtained < rgvarChildren.Length; i++)
                rgvarChildren[pcObtained++] = children[i];
            return pcObtained == cChildren ? (uint)S_OK : S_FALSE;
        }

        /// <summary>The role word; without a buffer, its length. 0 for an unknown role.</summary>
        public static uint GetRoleText(uint dwRole, StringBuilder lpszRole, uint cchRoleMax)
        {
            var text = dwRole < roles.Length ? roles[dwRole] : null;
            return text == null ? 0 : (uint)Windows.Copy(text, lpszRole, (int)cchRoleMax);
        }

        /// <summary>The words of the set state bits, joined with ", "; "normal" for none.</summary>
        public static int GetStateTextA(int dwState, ref string szState, int cchStateMax)
        {
            var words = new StringBuilder();
            for (int bit = 0; bit < states.Length; bit++)
                if ((dwState & (1 << bit)) != 0) words.Append(words.Length > 0 ? ", " : "").Append(states[bit]);
            var text = dwState == 0 ? "normal" : words.ToString();
            if (szState == null) return text.Length;
            var buffer = new StringBuilder();
            var count = Windows.Copy(text, buffer, cchStateMax);
            szState = buffer.ToString() + (szState.Length > count ? szState.Substring(count) : "");
            return count;
        }
    }
}
