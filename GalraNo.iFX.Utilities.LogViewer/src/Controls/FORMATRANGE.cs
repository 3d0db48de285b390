/*
 * Interop layout of the rich-edit FORMATRANGE: rendering and target device contexts, area and page
 * rectangles, and a character range.
 */
using System;
using System.Runtime.InteropServices;

namespace GalraNo.Controls.TextBox
{
    [StructLayout(LayoutKind.Sequential)]
    public struct FORMATRANGE 
    {
        public IntPtr hdc;
        public IntPtr hdcTarget;
        public RECT rc;
        public RECT rcPage;
        public CHARRANGE chrg;
    }
}
