/*
 * Win32 RECT for interop: four 32-bit edges in left, top, right, bottom order.
 */
using System;
using System.Runtime.InteropServices;

namespace GalraNo.Controls.TextBox
{
    [StructLayout(LayoutKind.Sequential)]
    public struct RECT
    {
        public Int32 left;
        public Int32 top;
        public Int32 right;
        public Int32 bottom;
    }
}
