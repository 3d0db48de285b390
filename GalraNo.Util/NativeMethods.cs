using System;
using System.Runtime.InteropServices;

namespace GalraNo.Util
{
    /// <summary>Win32 window functions (user32) that the EMR controls call.</summary>
    public static class LibWrapper
    {
        [DllImport("user32.dll", CharSet = CharSet.Auto)]
        public static extern int SendMessage(IntPtr hWnd, int msg, int wParam, int lParam);

        [DllImport("user32.dll", EntryPoint = "GetWindowLong")]
        public static extern uint GetWindowLong(IntPtr hWnd, int nIndex);

        [DllImport("user32.dll", EntryPoint = "SetWindowLong")]
        public static extern uint SetWindowLong(IntPtr hWnd, int nIndex, uint dwNewLong);
    }

    /// <summary>The indexes of GetWindowLong and SetWindowLong.</summary>
    public enum WindowLongFlags
    {
        GWL_EXSTYLE = -20,
        GWL_STYLE = -16,
    }

    /// <summary>Win32 constants of window styles.</summary>
    public static class NativeMethods
    {
        public static class WindowStyles
        {
            public const uint WS_CLIPSIBLINGS = 0x04000000;
            public const uint WS_CLIPCHILDREN = 0x02000000;
        }
    }

    /// <summary>A point in the Win32 form (POINT).</summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct POINTAPI
    {
        public int x;
        public int y;
    }
}
