/*
 * Interop layout of the Win32 tooltip TOOLINFO record: byte size, flags, owner window, tool id,
 * tool rectangle, resource instance, text and application data. The text is marshalled as a
 * platform character-string pointer.
 */
using System;
using System.Runtime.InteropServices;

namespace GalraNo.iFX.Utilities.LogViewer.Controls
{
    [StructLayout(LayoutKind.Sequential)] // TOOLINFO
    public struct TOOLINFO
    {
        public Int32 cbSize;       //0, 4
        public Int32 flags;        //4, 4
        public IntPtr hwnd;       //8, 4
        public IntPtr uId;        //c, 4
        public RECT rect;          //10, 16
        public IntPtr hinst;      //20, 4
        [MarshalAs(UnmanagedType.LPTStr)]
        public String text;        //24, 4
        public IntPtr lparam;     //28, // TOOLINFO Struct size = 2Ch=44d
    }
}
