using System;
using System.Runtime.InteropServices;

namespace GalraNo.Controls.TextBox
{
    /// <summary>
    /// Win32 functions used by the controls.
    /// </summary>
    public static class LibWrapper
    {
        [DllImport("user32.dll", CharSet = CharSet.Auto)]
        public static extern int SendMessage(IntPtr hWnd, int msg, ref IntPtr wParam, IntPtr lParam);
    }
}
