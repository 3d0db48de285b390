/*
 * Win32 rich-edit character range holding start and end character positions, laid out sequentially
 * for interop.
 */
using System;
using System.Runtime.InteropServices;

namespace GalraNo.Controls.TextBox
{
    [StructLayout(LayoutKind.Sequential)]
    public struct CHARRANGE
    {
        public Int32 cpMin;
        public Int32 cpMax;
    }
}
