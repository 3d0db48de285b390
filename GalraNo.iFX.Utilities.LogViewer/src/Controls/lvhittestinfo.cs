/*
 * Interop layout of the Win32 list-view hit-test record: the query point, then the result flags,
 * item index and subitem index.
 */
using System;
using System.Runtime.InteropServices;

namespace GalraNo.iFX.Utilities.LogViewer.Controls
{
    [StructLayout(LayoutKind.Sequential)]
    public struct LVHITTESTINFO
    {
        public POINTAPI pt;        //0, 4
        public Int32 flags;        //8, 4
        public Int32 iItem;        //c, 4
        public Int32 iSubItem;     //10, 4
    }
}
