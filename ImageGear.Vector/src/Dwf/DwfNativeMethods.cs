/*
 * Declares the P/Invoke entry points of a native DWF library. A reader is created from a byte
 * buffer, and the IntPtr handle it returns is passed to the page-count, page-type and page-read
 * calls, then released with DWFDestroyReader. Writers follow the same handle pattern through
 * write, flush and destroy. Error state is read through calls that take no handle. The static
 * binding links the library file name to the product version.
 */
using LibraryInfo = App.Metadata.LibraryLoader;
using ImageGear.Core;
using U3D;

namespace Dwf
{
    /// <summary>
    /// DWF native library C# wrapper.
    /// </summary>
    internal class DwfNativeMethods
    {
        /// <summary>
        /// Every DllImport here and the binding below use this constant, so renaming the native
        /// library changes only this line.
        /// </summary>
        internal const string LibraryFileName = "igDWF17nu.dll";

        // Detect format
        [System.Runtime.InteropServices.DllImport(LibraryFileName, EntryPoint = "DWFDetect")]
        internal static extern int DWFDetect
        (
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPArray)]
            byte[] buffer, int size);

        // create reader
        [System.Runtime.InteropServices.DllImport(LibraryFileName, EntryPoint = "DWFCreateReader")]
        internal static extern System.IntPtr DWFCreateReader
        (
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPArray)]
            byte[] buffer, int size, int engineMode);

        // destroy reader
        [System.Runtime.InteropServices.DllImport(LibraryFileName, EntryPoint = "DWFDestroyReader")]
        internal static extern void DWFDestroyReader(System.IntPtr reader);

        // return number of pages
        [System.Runtime.InteropServices.DllImport(LibraryFileName, EntryPoint = "DWFGetPageCount")]
        internal static extern int DWFGetPageCount(System.IntPtr reader);

        /// <summary>
        /// The native side writes pageClass and pageType back through the ref arguments. C#
        /// requires them to be assigned before the call.
        /// </summary>
        [System.Runtime.InteropServices.DllImport(LibraryFileName, EntryPoint = "DWFGetPageType")]
        internal static extern void DWFGetPageType(System.IntPtr reader, int pageNumber, ref int pageClass, ref int pageType);

        /// <summary>
        /// The managed buffer is marshaled as a C array, so the native side writes pixels straight
        /// into its memory. The bit depth is passed alongside it.
        /// </summary>
        [System.Runtime.InteropServices.DllImport(LibraryFileName, EntryPoint = "DWFReadRasterPage")]
        internal static extern void DWFReadRasterPage(System.IntPtr reader, int pageNumber,
                [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPArray)]
                byte[] buffer, int depth);

        /// <summary>
        /// The page comes back as a native pointer with its size and depth, not as a managed array,
        /// so the caller must copy the data out itself.
        /// </summary>
        [System.Runtime.InteropServices.DllImport(LibraryFileName, EntryPoint = "DWFReadVectorPage")]
        internal static extern void DWFReadVectorPage(System.IntPtr reader, int pageNumber,
            ref System.IntPtr content, ref int size, ref int depth);

        // create writer
        [System.Runtime.InteropServices.DllImport(LibraryFileName, EntryPoint = "DWFCreateWriter")]
        internal static extern System.IntPtr DWFCreateWriter(System.IntPtr document, int type, int success, int engineMode,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPArray)]
                byte[] buffer, int size);

        // destroy writer
        [System.Runtime.InteropServices.DllImport(LibraryFileName, EntryPoint = "DWFDestroyWriter")]
        internal static extern System.IntPtr DWFDestroyWriter(System.IntPtr writer);

        [System.Runtime.InteropServices.DllImport(LibraryFileName, EntryPoint = "DWFWriteContent")]
        internal static extern int DWFWriteContent(System.IntPtr writer);

        [System.Runtime.InteropServices.DllImport(LibraryFileName, EntryPoint = "DWFFlushInternalBuffer")]
        internal static extern void DWFFlushInternalBuffer(System.IntPtr handle,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPArray)]
            byte[] buffer, int size, int outputHandle);

        [System.Runtime.InteropServices.DllImport(LibraryFileName, EntryPoint = "DWFGetErrorCount")]
        internal static extern int DWFGetErrorCount();

        /// <summary>
        /// Errors are read by index, with no reader or writer handle. The code is returned by ref
        /// and the text goes into the caller's buffer of the given size.
        /// </summary>
        [System.Runtime.InteropServices.DllImport(LibraryFileName, EntryPoint = "DWFGetError")]
        internal static extern int DWFGetError(int errorIndex, ref int code,
            [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPArray)]
            byte[] buffer, int size);

        [System.Runtime.InteropServices.DllImport(LibraryFileName, EntryPoint = "DWFClearErrors")]
        internal static extern void DWFClearErrors();

        /// <summary>
        /// Built once when the type is first used, from the file name and
        /// ImGearVersion.VersionString.
        /// </summary>
        internal static LibraryInfo DwfLibraryBinding =
            new LibraryInfo(LibraryFileName, ImGearVersion.VersionString);
    }
}
