/*
 * Reads and writes CAD drawings through the native CadInterop library, and always treats the
 * drawing as a single vector page. DwgFormatBase holds the shared read and write path, and
 * DwgFormat and DxfFormat add only format detection and the output mode passed to the native
 * writer. Every public read, write and detect entry point takes the one static SyncRoot lock, so
 * no two calls into the native library from these classes run at once. Reading fills an
 * IGVectDIBINFO structure through the native reader and wraps the returned drawing handle in an
 * ImGearVectPage. Writing turns that handle back into a native buffer, copies the buffer into
 * managed memory, frees it and writes the bytes to the stream.
 */
using SeekableStream = App.Metadata.EndianStream;
using FormatOptions = Codecs.FormatOptions;
using IGFormatCommands = ImageGear.Formats.IGFormatCommands;
using ImageFormatBase = Codecs.ImageFormatBase;
using System;
using ImGearException = ImageGear.Core.ImGearException;
using IGSeekOrigin = ImageGear.Core.IGSeekOrigin;
using ImGearErrorCodes = ImageGear.Core.ImGearErrorCodes;
using ImGearCompressions = ImageGear.Formats.ImGearCompressions;
using ImGearPage = ImageGear.Core.ImGearPage;
using ImGearSavingModes = ImageGear.Formats.ImGearSavingModes;
using ImGearSaveOptions = ImageGear.Formats.ImGearSaveOptions;
using ImGearDocument = ImageGear.Core.ImGearDocument;
using ImGearColorSpace = ImageGear.Core.ImGearColorSpace;
using ImGearColorSpaceIDs = ImageGear.Core.ImGearColorSpaceIDs;
using ImGearVectPage = ImageGear.Vector.ImGearVectPage;
using ImGearRasterPage = ImageGear.Core.ImGearRasterPage;
using ImGearRGBQuad = ImageGear.Core.ImGearRGBQuad;

using IGVectDIBINFO = ImageGear.Vector.IGVectDIBINFO;

namespace CadInterop
{
    using System.IO;
    using System.Threading;
    
    /// <summary>
    /// The full-trust assert stops the code access security stack walk here, so callers of these
    /// members do not each need that permission to reach the native calls.
    /// </summary>
    [System.Security.Permissions.PermissionSetAttribute(System.Security.Permissions.SecurityAction.Assert, Name="FullTrust")]
    internal abstract class DwgFormatBase : ImageFormatBase
    {
        /// <summary>
        /// ReadPageInternal and WritePageInternal cast FrmtOptions to MetafileOptions, so options
        /// created by another format fail with an InvalidCastException.
        /// </summary>
        public override FormatOptions GetOptions()
        {
            return new global::CadInterop.MetafileOptions();
        }

        internal DwgFormatBase()
        {
            r();
        }
        /// <summary>
        /// The stream is never examined: every drawing counts as exactly one page.
        /// </summary>
        public override int GetPageCount(SeekableStream IOStream, FormatOptions FrmtOptions)
        {
            return 1;
        }
        [System.Security.Permissions.PermissionSetAttribute(System.Security.Permissions.SecurityAction.Assert, Name="FullTrust")]
        public override ImGearPage ReadPage(SeekableStream IOStream, int PageNum, IGFormatCommands Options, FormatOptions FrmtOptions)
        {
            ImGearPage TempResult = default(global::ImageGear.Core.ImGearPage);
            object __ImplementationLockObject;

            // SyncRoot is static, so this lock orders the read against every other DWG or DXF
            // read, write and detection in the process; the finally block releases it even when
            // ReadPageInternal throws.
            Monitor.Enter(__ImplementationLockObject = SyncRoot);
            try
            {
                TempResult = ReadPageInternal(IOStream, PageNum, Options, FrmtOptions);
            }
            finally
            {
                Monitor.Exit(__ImplementationLockObject);
            }
            return TempResult;
        }
        /// <summary>
        /// Drawings carry no thumbnail, so this reports THUMBNAIL_NOT_PRESENT instead of building a
        /// preview.
        /// </summary>
        public override ImGearRasterPage ReadThumbnail(SeekableStream IOStream, int PageNum, IGFormatCommands options, FormatOptions FrmtOptions)
        {
            ImGearException.ThrowError(ImGearErrorCodes.THUMBNAIL_NOT_PRESENT);
            return null;
        }
        [System.Security.Permissions.PermissionSetAttribute(System.Security.Permissions.SecurityAction.Assert, Name="FullTrust")]
        public override ImGearDocument ReadDocument(SeekableStream IOStream, int StartPageNumber, int PageCount, IGFormatCommands Options, FormatOptions FrmtOptions)
        {
            ImGearDocument TempResult = null;
            object __ImplementationLockObject;

            Monitor.Enter(__ImplementationLockObject = SyncRoot);
            try
            {
                TempResult = ReadDocumentInternal(IOStream, StartPageNumber, PageCount, Options, FrmtOptions);
            }
            finally
            {
                Monitor.Exit(__ImplementationLockObject);
            }
            return TempResult;
        }
        /// <summary>
        /// Every page is accepted at this point; a raster page is rejected only later, inside
        /// WritePageInternal.
        /// </summary>
        public override bool CanWrite(ImGearPage Page, ImGearCompressions Compression, ImGearSaveOptions SaveOptions)
        {
            return true;
        }
        [System.Security.Permissions.PermissionSetAttribute(System.Security.Permissions.SecurityAction.Assert, Name="FullTrust")]
        public override void WriteStdPage(ImGearPage Page, SeekableStream IOStream, int PageNum, ImGearCompressions Compression, ImGearSavingModes SaveMode, ImGearSaveOptions SaveOptions, FormatOptions FrmtOptions)
        {
            object __ImplementationLockObject;

            Monitor.Enter(__ImplementationLockObject = SyncRoot);
            try
            {
                WritePageInternal(Page, IOStream, PageNum, Compression, SaveMode, SaveOptions, FrmtOptions);
            }
            finally
            {
                Monitor.Exit(__ImplementationLockObject);
            }
        }
        /// <summary>
        /// Only single pages written through WriteStdPage can be saved; whole-document saving is
        /// refused.
        /// </summary>
        public override void WriteDocument(ImGearDocument Doc, SeekableStream IOStream, int StartPageFile, ImGearCompressions Compression, ImGearSavingModes SaveMode, ImGearSaveOptions SaveOptions, FormatOptions FrmtOptions)
        {
            ImGearException.ThrowError(ImGearErrorCodes.CANT_SAVE_FORMAT);
        }
        /// <summary>
        /// PageNum and Options are not used; the same drawing is read on every call. The result is
        /// null when the native call succeeds but hands back no drawing handle.
        /// </summary>
        private ImGearPage ReadPageInternal(SeekableStream IOStream, int PageNum, IGFormatCommands Options, FormatOptions FrmtOptions)
        {
            int Count = 0;
            ImGearVectPage vPage = null;
            int nRetCode = -1;
            // DIBParams is a value type passed by ref, so the native reader fills its Width,
            // Height, ColorSpaceID, DrawingHandle and Palette fields in place; the 1024-byte
            // palette holds 256 entries of four bytes each.
            IGVectDIBINFO DIBParams = default(IGVectDIBINFO);
            DIBParams.Palette = new byte[1024];
            DIBParams.Palette[0] = 9;

            global::CadInterop.MetafileOptions ImageOptions = (global::CadInterop.MetafileOptions)FrmtOptions;
            // The handles start cleared so that a zero DrawingHandle after the call means no
            // drawing was produced.
            DIBParams.DrawingHandle = IntPtr.Zero;
            DIBParams.lpBuffer = IntPtr.Zero;
            // A file-backed stream is opened by the native library through its path. The option
            // fields are passed unchanged, except lz, which becomes -1 when true and 0 when false.
            if (IOStream.BaseIO is FileStream)
            {
                FileStream BaseIO = (FileStream)IOStream.BaseIO;
                nRetCode = global::CadInterop.NativeCad.CAD_read_dotnet(BaseIO.Name, ImageOptions.a, ImageOptions.mb, ((ImageOptions.lz) ? (-1) : (0)), ImageOptions.ma, ImageOptions.mc, ref DIBParams);
            }
            else
            {
                // Any other stream is copied whole into memory and parsed from the buffer, so it
                // must support Length; the buffer size follows the stream, for example 40000 bytes
                // for a 40000-byte stream.
                Stream BaseIOStream = IOStream.BaseIO;
                byte[] buf = new byte[BaseIOStream.Length];
                BaseIOStream.Read(buf, 0, buf.Length);
                nRetCode = global::CadInterop.NativeCad.CAD_read_memory_dotnet(buf, buf.Length, ImageOptions.a, ImageOptions.mb, ((ImageOptions.lz) ? (-1) : (0)), ImageOptions.ma, ImageOptions.mc, ref DIBParams);
            }
            if (nRetCode != 0)
            {
                int LastError = 0;
                byte[] errsource = new byte[1024];
                // Any nonzero return code reads the newest entry of the native error list (index
                // count minus 1) into a 1024-byte buffer, and its text becomes the
                // INTERNAL_FAILURE message.
                global::CadInterop.NativeCad.CAD_get_error(global::CadInterop.NativeCad.CAD_get_error_count() - 1, ref LastError, errsource, errsource.Length);
                ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, global::App.VectorInterop.NativeHelper.BytesToString(errsource));
            }
            if (DIBParams.DrawingHandle != IntPtr.Zero)
            {
                int[] bits;
                // An RGB drawing gets three 8-bit channels, {8, 8, 8}; any other colour space gets
                // one 8-bit channel.
                if (DIBParams.ColorSpaceID == (int)(ImGearColorSpaceIDs.RGB))
                {
                    bits = new int[] { 8, 8, 8 };
                }
                else
                {
                    bits = new int[] { 8 };
                }
                int i;
                for (i = 0; i<((bits).Length);i++)
                {
                    bits[i] = 8;
                }
                vPage = new ImGearVectPage(DIBParams.Width, DIBParams.Height, new ImGearColorSpace((ImGearColorSpaceIDs)(DIBParams.ColorSpaceID)), bits);
                // The page now holds the native drawing handle, and WritePageInternal later reads
                // it back from VectorData.
                vPage.vectorData.NativeHandle = DIBParams.DrawingHandle;
                if (DIBParams.ColorSpaceID == (int)(ImGearColorSpaceIDs.Indexed))
                {
                    vPage.DIB.Palette = new ImGearRGBQuad[256];
                    // Each entry takes four consecutive bytes in the order red, green, blue,
                    // reserved, so entry i uses bytes 4i to 4i+3; entry 2, for example, reads
                    // bytes 8 to 11. 256 entries use all 1024 bytes.
                    for (i = 0, Count = 0; i < 256; i++)
                    {
                        vPage.DIB.Palette[i].Red = DIBParams.Palette[Count++];
                        vPage.DIB.Palette[i].Green = DIBParams.Palette[Count++];
                        vPage.DIB.Palette[i].Blue = DIBParams.Palette[Count++];
                        vPage.DIB.Palette[i].Reserved = DIBParams.Palette[Count++];
                    }
                }
            }
            return vPage;
        }
        private ImGearDocument ReadDocumentInternal(SeekableStream IOStream, int StartPageNumber, int PageCount, IGFormatCommands Options, FormatOptions FrmtOptions)
        {
            ImGearDocument Doc = new ImGearDocument();
            // A negative PageCount asks for every page known to the base class; otherwise the
            // count is added to the start, so start 0 with count 1 gives a single pass.
            if (PageCount < 0)
            {
                PageCount = base.GetPageCount(IOStream);
            }
            else
            {
                PageCount += StartPageNumber;
            }
            // PageCount now works as an exclusive end index. ReadPageInternal ignores PageNum, so
            // each pass reads the same drawing.
            for (int PageNum = StartPageNumber; PageNum < PageCount; PageNum++)
            {
                ImGearPage Page = ReadPageInternal(IOStream, PageNum, Options, FrmtOptions);
                if (Page != null)
                {
                    // Null pages, which occur when the native reader returned no drawing handle,
                    // are skipped rather than added as empty entries.
                    Doc.Pages.Add(Page);
                }
            }
            return Doc;
        }
        /// <summary>
        /// In the base class this leaves the buffer and size untouched and returns 0. DwgFormat and
        /// DxfFormat override it to choose the native output mode.
        /// </summary>
        internal virtual int ConvertVectorData(IntPtr v, ref IntPtr pPageList, ref int pPageCount, string errsource)
        {
            return 0;
        }
        /// <summary>
        /// A vector page with a zero native handle writes nothing and raises no error. A raster
        /// page is refused, because only native vector data can be converted.
        /// </summary>
        private void WritePageInternal(ImGearPage Page, SeekableStream IOStream, int PageNum, ImGearCompressions Compression, ImGearSavingModes SaveMode, ImGearSaveOptions SaveOptions, FormatOptions FrmtOptions)
        {
            if (Page is ImGearVectPage)
            {
                ImGearVectPage vPage = (ImGearVectPage)Page;
                IntPtr pvDrawing = vPage.VectorData.NativeHandle;
                if (pvDrawing != IntPtr.Zero)
                {
                    global::CadInterop.MetafileOptions ImageOptions = (global::CadInterop.MetafileOptions)FrmtOptions;
                    IntPtr pBuffer = IntPtr.Zero;
                    int nBufferSize = 0;
                    // ImageOptions.c goes to the native writer as its errsource argument. The call
                    // sets pBuffer to a native buffer and nBufferSize to its length, and the
                    // managed array is sized from that length before the copy.
                    ConvertVectorData(pvDrawing, ref pBuffer, ref nBufferSize, ImageOptions.c);
                    byte[] arSaveBuffer = new byte[nBufferSize];
                    global::CadInterop.NativeCad.CADBUF_copyto(pBuffer, arSaveBuffer);
                    // The native buffer is freed as soon as its bytes are copied, before the
                    // stream write that might throw.
                    global::CadInterop.NativeCad.CADBUF_destroy(pBuffer);
                    IOStream.Write(arSaveBuffer, 0, arSaveBuffer.Length);
                    return;
                }
            }
            else
            {
                ImGearException.ThrowError(ImGearErrorCodes.CANT_SAVE_FORMAT, "Raster image can't be saved as DWG/DXF file");
            }
        }

        /// <summary>
        /// A single static lock object is shared by the base class and both subclasses, so DWG and
        /// DXF operations also exclude each other.
        /// </summary>
        internal static readonly object SyncRoot = new object();

    }
    /// <summary>
    /// DWG variant: DWG_detect recognises the format, and the native writer is called with mode 0.
    /// </summary>
    internal class DwgFormat : DwgFormatBase
    {
        public DwgFormat()
        {
            p();
        }
        public override bool CanBeDetected(SeekableStream IOStream)
        {
            bool TempResult = false;
            object __ImplementationLockObject;

            // Detection takes the same static lock as reading and writing, because it also calls
            // into the native library.
            Monitor.Enter(__ImplementationLockObject = SyncRoot);
            try
            {
                TempResult = DetectFormat(IOStream);
            }
            finally
            {
                Monitor.Exit(__ImplementationLockObject);
            }
            return TempResult;
        }
        private bool DetectFormat(SeekableStream IOStream)
        {
            byte[] buf = new byte[256];
            // Only the first 256 bytes are inspected; with a shorter stream the rest of the buffer
            // stays zero.
            IOStream.Read(buf, 0, 256);
            bool TempResult = !(global::CadInterop.NativeCad.DWG_detect(IntPtr.Zero, buf, 256) == 0);
            // The stream is rewound to offset 0 rather than to its earlier position, so a later
            // read starts at the beginning of the file.
            IOStream.Seek(0, IGSeekOrigin.BEGIN);
            return TempResult;
        }
        internal override int ConvertVectorData(IntPtr hDrawing, ref IntPtr pPageList, ref int pPageCount, string errsource)
        {
            // Mode 0 is the only difference from DxfFormat's conversion.
            return global::CadInterop.NativeCad.CAD_write_dotnet(hDrawing, ref pPageList, ref pPageCount, errsource, 0);
        }
    }
    /// <summary>
    /// DXF variant: the same as DwgFormat, but it uses DXF_detect and native writer mode 1.
    /// </summary>
    internal class DxfFormat : DwgFormatBase
    {
        public DxfFormat()
        {
            p();
        }
        public override bool CanBeDetected(SeekableStream IOStream)
        {
            bool TempResult = false;
            object __ImplementationLockObject;

            Monitor.Enter(__ImplementationLockObject = SyncRoot);
            try
            {
                TempResult = DetectFormat(IOStream);
            }
            finally
            {
                Monitor.Exit(__ImplementationLockObject);
            }
            return TempResult;
        }
        private bool DetectFormat(SeekableStream IOStream)
        {
            byte[] buf = new byte[256];
            IOStream.Read(buf, 0, 256);
            // A nonzero DXF_detect result on the 256-byte header counts as a match.
            bool TempResult = !(global::CadInterop.NativeCad.DXF_detect(IntPtr.Zero, buf, 256) == 0);
            IOStream.Seek(0, IGSeekOrigin.BEGIN);
            return TempResult;
        }
        internal override int ConvertVectorData(IntPtr hDrawing, ref IntPtr pPageList, ref int pPageCount, string errsource)
        {
            // Mode 1 is passed here; DwgFormat passes 0.
            return global::CadInterop.NativeCad.CAD_write_dotnet(hDrawing, ref pPageList, ref pPageCount, errsource, 1);
        }
    }
}
