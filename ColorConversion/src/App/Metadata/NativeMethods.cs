/*
 * Declares the kernel32 entry points that LibraryLoader uses to find, load and release a native
 * library. LoadLibrary returns a zero handle on failure.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;
using System.Diagnostics.CodeAnalysis;

namespace App.Metadata
{
    [
        SuppressMessage("Microsoft.Globalization", "CA1405:ComVisibleTypeBaseTypesShouldBeComVisible", Justification = "DLLImports not supporting COM visibility won't be called anyway")
    ]
    class NativeMethods
    {
        [DllImport("kernel32")]
        public static extern IntPtr LoadLibrary(string lpLibFileName);
        [DllImport("kernel32")]
        public static extern int FreeLibrary(IntPtr hLibModule);
        /// <summary>
        /// SearchPath writes the full path into lpBuffer, which must hold at least nBufferLength
        /// characters.
        /// </summary>
        [DllImport("kernel32")]
        public static extern uint SearchPath(string lpPath, string lpFileName, string lpExtension, int nBufferLength, StringBuilder lpBuffer, string lpFilePart);
    }
}
