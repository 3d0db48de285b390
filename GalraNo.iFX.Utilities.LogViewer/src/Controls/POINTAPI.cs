using System;
using System.Runtime.InteropServices;

namespace GalraNo.iFX.Utilities.LogViewer.Controls
{
    /// <summary>
    /// A point in the native layout (two 32-bit coordinates), as LVHITTESTINFO holds it.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct POINTAPI
    {
        public Int32 x;
        public Int32 y;
    }
}
