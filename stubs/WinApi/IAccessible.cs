// Stand-in for oleacc.dll's standard accessible objects of windows on this host: X11 windows and Mono's controls.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace WinApi
{
    /// <summary>
    /// The accessible object of a window, as oleacc makes it for a window handle: the window part
    /// (OBJID_WINDOW, role window, its one child the client part) or the client part (OBJID_CLIENT,
    /// its children the child windows' window parts). The class is named IAccessible because
    /// Help Capture tells objects from child ids with TypeName(x) = "IAccessible", as COM objects
    /// answer it. Only CHILDID_SELF (0) names an element; other child ids are refused.
    /// </summary>
    public sealed class IAccessible : Accessibility.IAccessible
    {
        const int ROLE_WINDOW = 0x9, ROLE_CLIENT = 0xA;
        const int STATE_UNAVAILABLE = 0x1, STATE_FOCUSED = 0x4, STATE_INVISIBLE = 0x8000, STATE_FOCUSABLE = 0x100000;

        readonly IntPtr hWnd;
        readonly bool client;
        List<IAccessible> children;

        internal IAccessible(IntPtr hWnd, bool client)
        {
            this.hWnd = hWnd;
            this.client = client;
        }

        internal IntPtr Handle
        {
            get { return hWnd; }
        }

        static void CheckSelf(object varChild)
        {
            if (varChild != null && !(varChild is int && (int)varChild == 0))
                throw new ArgumentException("Only CHILDID_SELF names an element of this object.", "varChild");
        }

        internal List<IAccessible> Children
        {
            get
            {
                if (children == null)
                {
                    children = new List<IAccessible>();
                    if (!client)
                        children.Add(new IAccessible(hWnd, true));
                    else
                        foreach (var child in Windows.Children(hWnd)) children.Add(new IAccessible(child, false));
                }
                return children;
            }
        }

        /// <summary>Public for Visual Basic's late binding (accParent.accName), which sees no interface members.</summary>
        public string accName(object varChild = null)
        {
            CheckSelf(varChild);
            var control = Windows.ControlOf(hWnd);
            if (control != null && !string.IsNullOrEmpty(control.AccessibleName)) return control.AccessibleName;
            var text = Windows.Text(hWnd);
            return text.Length > 0 ? text : null;
        }

        string Accessibility.IAccessible.get_accName(object varChild)
        {
            return accName(varChild);
        }

        object Accessibility.IAccessible.get_accRole(object varChild)
        {
            CheckSelf(varChild);
            if (!client) return ROLE_WINDOW;
            var control = Windows.ControlOf(hWnd);
            if (control == null) return ROLE_CLIENT;
            var role = control.AccessibleRole != AccessibleRole.Default ? control.AccessibleRole : control.AccessibilityObject.Role;
            return role == AccessibleRole.Default || role == AccessibleRole.None ? ROLE_CLIENT : (int)role;
        }

        object Accessibility.IAccessible.get_accState(object varChild)
        {
            CheckSelf(varChild);
            int state = Windows.IsVisible(hWnd) ? 0 : STATE_INVISIBLE;
            var control = Windows.ControlOf(hWnd);
            if (control != null)
            {
                if (!control.Enabled) state |= STATE_UNAVAILABLE;
                if (control.CanFocus) state |= STATE_FOCUSABLE;
                if (control.Focused) state |= STATE_FOCUSED;
            }
            return state;
        }

        string Accessibility.IAccessible.get_accDescription(object varChild)
        {
            CheckSelf(varChild);
            var control = Windows.ControlOf(hWnd);
            return control == null ? null : control.AccessibleDescription;
        }

        void Accessibility.IAccessible.accLocation(out int pxLeft, out int pyTop, out int pcxWidth, out int pcyHeight, object varChild)
        {
            CheckSelf(varChild);
            var r = client ? Windows.ClientRectangle(hWnd) : Windows.WindowRectangle(hWnd);
            pxLeft = r.Left;
            pyTop = r.Top;
            pcxWidth = r.Width;
            pcyHeight = r.Height;
        }

        int Accessibility.IAccessible.accChildCount
        {
            get { return Children.Count; }
        }

        /// <summary>Children are numbered from 1, as AccessibleChildren hands them out.</summary>
        object Accessibility.IAccessible.get_accChild(object varChild)
        {
            int i = varChild is int ? (int)varChild : 0;
            if (i < 1 || i > Children.Count) throw new ArgumentException("No child " + varChild, "varChild");
            return Children[i - 1];
        }

        /// <summary>The client part's parent is its window part; a window's parent is its parent window's client part.</summary>
        object Accessibility.IAccessible.accParent
        {
            get
            {
                if (client) return new IAccessible(hWnd, false);
                var parent = Windows.Parent(hWnd);
                return parent == IntPtr.Zero ? null : new IAccessible(parent, true);
            }
        }

        // Windows' own window objects have no value, help, shortcut, default action or selection.
        string Accessibility.IAccessible.get_accValue(object varChild) { CheckSelf(varChild); return null; }
        string Accessibility.IAccessible.get_accHelp(object varChild) { CheckSelf(varChild); return null; }
        string Accessibility.IAccessible.get_accKeyboardShortcut(object varChild) { CheckSelf(varChild); return null; }
        string Accessibility.IAccessible.get_accDefaultAction(object varChild) { CheckSelf(varChild); return null; }
        object Accessibility.IAccessible.accSelection { get { return null; } }
        int Accessibility.IAccessible.get_accHelpTopic(out string pszHelpFile, object varChild) { throw new NotSupportedException(); }
        object Accessibility.IAccessible.accFocus { get { throw new NotSupportedException(); } }
        void Accessibility.IAccessible.set_accName(object varChild, string pszName) { throw new NotSupportedException(); }
        void Accessibility.IAccessible.set_accValue(object varChild, string pszValue) { throw new NotSupportedException(); }
        void Accessibility.IAccessible.accDoDefaultAction(object varChild) { throw new NotSupportedException(); }
        object Accessibility.IAccessible.accHitTest(int xLeft, int yTop) { throw new NotSupportedException(); }
        object Accessibility.IAccessible.accNavigate(int navDir, object varStart) { throw new NotSupportedException(); }
        void Accessibility.IAccessible.accSelect(int flagsSelect, object varChild) { throw new NotSupportedException(); }
    }
}
