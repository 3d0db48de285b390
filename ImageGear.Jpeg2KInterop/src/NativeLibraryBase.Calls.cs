// Written for the build from its callers (J2kFormat, JpxFormat, JpmFormat): the declarations of the
// native JPEG 2000 library's page calls that the formats make on a NetSource. The files call them by
// these names and hold no declaration; each goes to the export of the same name in the library that
// NetSource and NetTarget bind to. The output order follows the callers' comments (bits per pixel,
// offsets, width, height, alpha count, component count).
using System;
using System.Runtime.InteropServices;
using ImageGear.Core;

namespace ImageGear.Jpeg2KInterop
{
    internal partial class NativeLibraryBase
    {
        // Number of pages (codestreams) in the source.
        [DllImport(NativeResource2.DllName, EntryPoint = "JPEG2K_GetPageCount")]
        internal static extern int JPEG2K_GetPageCount(IntPtr source, ref JpxFormat.NetCompatibleParams parameters);
        [DllImport(NativeResource2.DllName, EntryPoint = "JPEG2K_GetPageCount")]
        internal static extern int JPEG2K_GetPageCount(IntPtr source, ref JpmFormat.NetCompatibleParams parameters);

        // Page geometry of one page, with its colour space and the signed-sample flag.
        [DllImport(NativeResource2.DllName, EntryPoint = "JPEG2K_GetPageInfo")]
        internal static extern void JPEG2K_GetPageInfo(IntPtr source, ref J2kFormat.NetCompatibleParams parameters, int pageIndex,
            out int bitsPerPixel, out int offsetX, out int offsetY, out int width, out int height,
            out int alphaCount, out int componentCount, out ImGearColorSpaceIDs colorSpace, out int signedFlag);

        // Page geometry of one page.
        [DllImport(NativeResource2.DllName, EntryPoint = "JPEG2K_GetPageInfoEx")]
        internal static extern void JPEG2K_GetPageInfoEx(IntPtr source, ref JpxFormat.NetCompatibleParams parameters, int pageIndex,
            out int bitsPerPixel, out int offsetX, out int offsetY, out int width, out int height,
            out int alphaCount, out int componentCount);
        [DllImport(NativeResource2.DllName, EntryPoint = "JPEG2K_GetPageInfoEx")]
        internal static extern void JPEG2K_GetPageInfoEx(IntPtr source, ref JpmFormat.NetCompatibleParams parameters, int pageIndex,
            out int bitsPerPixel, out int offsetX, out int offsetY, out int width, out int height,
            out int alphaCount, out int componentCount);

        // Decodes the page into the source's pixel buffer (rows through its copy-raster callback,
        // the palette through its palette callback) and releases the page.
        [DllImport(NativeResource2.DllName, EntryPoint = "JPEG2K_Free")]
        internal static extern void JPEG2K_Free(IntPtr source, ref J2kFormat.NetCompatibleParams parameters, int pageIndex, int flags);
        [DllImport(NativeResource2.DllName, EntryPoint = "JPEG2K_Free")]
        internal static extern void JPEG2K_Free(IntPtr source, ref JpxFormat.NetCompatibleParams parameters, int pageIndex, int flags);
        [DllImport(NativeResource2.DllName, EntryPoint = "JPEG2K_Free")]
        internal static extern void JPEG2K_Free(IntPtr source, ref JpmFormat.NetCompatibleParams parameters, int pageIndex, int flags);
    }
}
