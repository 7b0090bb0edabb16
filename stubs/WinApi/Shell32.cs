// Stand-in for shell32.dll on this host: ShellExecute hands a file or URL to the desktop's opener (xdg-open).
using System.ComponentModel;
using System.Diagnostics;

namespace WinApi
{
    public static class Shell32
    {
        const int SE_ERR_NOASSOC = 31;

        /// <summary>
        /// Opens lpFile (a document or a URL such as mailto:) with the program the desktop
        /// associates with it. Like ShellExecute it answers a value above 32 on success, and
        /// SE_ERR_NOASSOC when no program takes it. The strings come by reference, as a Visual
        /// Basic Declare passes them.
        /// </summary>
        public static int ShellExecuteA(int hwnd, ref string lpOperation, ref string lpFile, ref string lpParameters, ref string lpDirectory, int nShowCmd)
        {
            var info = new ProcessStartInfo("xdg-open", "\"" + lpFile.Replace("\"", "\\\"") + "\"") { UseShellExecute = false };
            if (!string.IsNullOrEmpty(lpDirectory)) info.WorkingDirectory = lpDirectory;
            try
            {
                using (Process.Start(info)) return 42;
            }
            catch (Win32Exception)
            {
                return SE_ERR_NOASSOC;
            }
        }
    }
}
