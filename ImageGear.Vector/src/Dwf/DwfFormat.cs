/*
 * Reads and writes DWF files through a native DWF library, taking the shared static lock around
 * every public call that reaches it. Each read copies the whole stream into a byte array, opens a
 * native reader on it, and asks whether each page is raster or vector. Raster pages come back as
 * encoded image bytes that the core loader decodes, and vector pages come back as a native
 * vector-data handle wrapped in an ImGearVectPage. Writing passes either a vector page's handle or
 * a raster page saved as TIFF to a native writer, then copies its output out in chunks. Native
 * errors are cleared before each operation and checked afterwards through ThrowLastError.
 */
using FormatOptions = Codecs.FormatOptions;
using ImageFormatBase = Codecs.ImageFormatBase;
using App.VectorInterop;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Vector;
using System;
using System.IO;
using System.Security.Permissions;
using System.Threading;
using U3D;
using SeekableStream = App.Metadata.EndianStream;

namespace Dwf
{
    internal class DwfFormat : ImageFormatBase
    {
        // Serialises the native DWF library's calls and the format's creation (ImGearDWF).
        internal static object Locker;

        static DwfFormat()
        {
            // The lock object is created once, so every instance shares it.
            Locker = new object();
        }

        public override FormatOptions GetOptions()
        {
            // The options carry the reader setting a and the raster format ig used when writing.
            return new DefaultFormatOptions();
        }

        internal DwfFormat()
        {
            p();
            r();
        }

        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        public override int GetPageCount(SeekableStream ios, FormatOptions FrmtOptions)
        {
            int pageCount = new int();
            object syncRoot;
            // Enter with Exit in finally is what a lock statement expands to. The lock is held for
            // the whole native call, so page counts, detection, reads and writes across all
            // instances run one at a time.
            Monitor.Enter(syncRoot = Locker);
            try
            {
                pageCount = GetPageCountInternal(ios, FrmtOptions);
            }
            finally
            {
                Monitor.Exit(syncRoot);
            };
            return pageCount;
        }

        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        public override bool CanBeDetected(SeekableStream ios)
        {
            bool detected = new bool();
            object syncRoot;
            Monitor.Enter(syncRoot = Locker);
            try
            {
                detected = Detect(ios);
            }
            finally
            {
                Monitor.Exit(syncRoot);
            };
            return detected;
        }

        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        public override ImGearPage ReadPage(SeekableStream ios, int PageNum, IGFormatCommands Options, FormatOptions FrmtOptions)
        {
            ImGearPage page = null;
            object syncRoot;
            Monitor.Enter(syncRoot = Locker);
            try
            {
                // A single-page read passes no file bytes, so ReadPageInternal reads the stream
                // itself.
                page = ReadPageInternal(ios, PageNum, Options, FrmtOptions, null);
            }
            finally
            {
                Monitor.Exit(syncRoot);
            };
            return page;
        }

        public override ImGearRasterPage ReadThumbnail(SeekableStream ios, int PageNum, IGFormatCommands options, FormatOptions FrmtOptions)
        {
            // No thumbnail is read; unlike the CGM and DGN formats, this returns null without
            // reporting an error.
            return null;
        }

        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        public override ImGearDocument ReadDocument(SeekableStream IOStream, int StartPageNumber, int PageCount, IGFormatCommands Options, FormatOptions FrmtOptions)
        {
            ImGearDocument document = null;
            object syncRoot;
            Monitor.Enter(syncRoot = Locker);
            try
            {
                // The lock is taken once for the whole page range, not once per page.
                document = ReadDocumentInternal(IOStream, StartPageNumber, PageCount, Options, FrmtOptions);
            }
            finally
            {
                Monitor.Exit(syncRoot);
            };
            return document;
        }

        public override bool CanWrite(ImGearPage Page, ImGearCompressions Compression, ImGearSaveOptions SaveOptions)
        {
            // Answers yes for any page; WritePageInternal is where vector pages without data are
            // turned away.
            return true;
        }

        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        public override void WriteStdPage(ImGearPage Page, SeekableStream ios, int PageNum, ImGearCompressions Compression, ImGearSavingModes SaveMode, ImGearSaveOptions SaveOptions, FormatOptions FrmtOptions)
        {
            object syncRoot;
            Monitor.Enter(syncRoot = Locker);
            try
            {
                WritePageInternal(Page, ios, PageNum, Compression, SaveMode, SaveOptions, FrmtOptions);
            }
            finally
            {
                Monitor.Exit(syncRoot);
            };
            return;
        }

        public override void WriteDocument(ImGearDocument Doc, SeekableStream ios, int StartPageFile, ImGearCompressions Compression, ImGearSavingModes SaveMode, ImGearSaveOptions SaveOptions, FormatOptions FrmtOptions)
        {
            // Only single pages can be written; a whole document is refused.
            ImGearException.ThrowError(ImGearErrorCodes.CANT_SAVE_FORMAT);
            return;
        }

        private void ThrowLastError()
        {
            // Only the most recent native error is reported: with three errors recorded, index 2
            // is read. With none recorded, the method returns without throwing.
            int errorCount = DwfNativeMethods.DWFGetErrorCount();
            if (errorCount > 0)
            {
                int errorCode = new int();
                byte[] message = new byte[1024];
                // The buffer holds 1024 bytes but only 1023 are offered, so the last byte stays
                // zero after the message.
                DwfNativeMethods.DWFGetError(errorCount - 1, ref errorCode, message, message.Length - 1);
                ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, NativeHelper.BytesToString(message));
            };
        }

        private ImGearDocument ReadDocumentInternal(SeekableStream stream, int startPage, int endPage, IGFormatCommands options, FormatOptions formatOptions)
        {
            ImGearDocument document = new ImGearDocument();
            if (endPage < 0)
            {
                // A negative count means every page from startPage on: with 5 pages and start 2,
                // endPage becomes 3 and pages 2, 3 and 4 are read. Here endPage stays a count, not
                // an end index.
                endPage = base.GetPageCount(stream) - startPage;
            };
            int pageIndex = new int();
            // The file is read into memory once and handed to each page read. The native reader is
            // rebuilt per page from these same bytes, without reading the stream again.
            byte[] fileData = new byte[(int)stream.Length];
            stream.Read(fileData, 0, fileData.Length);
            // There is no catch here, so the first failing page ends the read and its error
            // reaches the caller. Null pages are skipped.
            for (pageIndex = startPage; pageIndex < startPage + endPage; pageIndex++)
            {
                ImGearPage page = ReadPageInternal(stream, pageIndex, options, formatOptions, fileData);
                if (page == null)
                    continue;
                document.Pages.Add(page);
            };
            return document;
        }

        private ImGearPage ReadPageInternal(SeekableStream stream, int pageNumber, IGFormatCommands options, FormatOptions formatOptions, byte[] fileData)
        {
            ImGearPage page = null;
            IntPtr reader = IntPtr.Zero;
            IntPtr vectorHandle = IntPtr.Zero;
            try
            {
                try
                {
                    // Without this, errors left from an earlier call would be reported by
                    // ThrowLastError for this page.
                    DwfNativeMethods.DWFClearErrors();
                    DefaultFormatOptions dwfOptions = (DefaultFormatOptions)formatOptions;
                    if (fileData == null)
                    {
                        fileData = new byte[(int)stream.Length];
                        stream.Read(fileData, 0, fileData.Length);
                    };
                    // The reader works on the in-memory bytes, and dwfOptions.a is passed to it as
                    // an int.
                    reader = DwfNativeMethods.DWFCreateReader(fileData, fileData.Length, (int)dwfOptions.a);
                    int pageType = 0;
                    int rasterSize = 0;
                    // A pageType of 0 marks a raster page, and rasterSize is then the byte count
                    // of its encoded image.
                    DwfNativeMethods.DWFGetPageType(reader, pageNumber, ref pageType, ref rasterSize);
                    if (pageType == 0)
                    {
                        byte[] rasterData = new byte[rasterSize];
                        DwfNativeMethods.DWFReadRasterPage(reader, pageNumber, rasterData, rasterSize);
                        MemoryStream rasterStream = new MemoryStream(rasterData);
                        // The raster bytes are loaded as an ordinary image file, and its first
                        // page becomes this page.
                        page = ImGearFileFormats.LoadPage(rasterStream, 0);
                        ThrowLastError();
                    }
                    else
                    {
                        // Vector pages are always RGB, with three 8-bit channels.
                        int[] bitDepths = new int[3];
                        bitDepths[0] = bitDepths[1] = bitDepths[2] = 8;
                        int width = 0;
                        int height = 0;
                        DwfNativeMethods.DWFReadVectorPage(reader, pageNumber, ref vectorHandle, ref width, ref height);
                        // The error check comes before the page is built. If it throws, the catch
                        // below frees vectorHandle, which no page holds yet.
                        ThrowLastError();
                        page = new ImGearVectPage(width, height, new ImGearColorSpace(ImGearColorSpaceIDs.RGB), bitDepths);
                        ((ImGearVectPage)page).vectorData.NativeHandle = vectorHandle;
                    };
                }
                catch (Exception ex)
                {
                    // The handle is freed only if the vector read set it.
                    if (vectorHandle != IntPtr.Zero)
                    {
                        NativeVectorMethods.DataDestroy(vectorHandle);
                    };
                    if (ex is ImGearException)
                    {
                        throw ex;
                    }
                    ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, "Can't read page");
                };
            }
            finally
            {
                // The reader is destroyed on every path, success or failure, and is not kept
                // between pages.
                if (reader != IntPtr.Zero)
                {
                    DwfNativeMethods.DWFDestroyReader(reader);
                };
            };
            return page;
        }

        private void WritePageInternal(ImGearPage page, SeekableStream stream, int pageNumber, ImGearCompressions compression, ImGearSavingModes saveMode, ImGearSaveOptions saveOptions, FormatOptions formatOptions)
        {
            IntPtr vectorHandle = IntPtr.Zero;
            byte[] rasterData = null;
            int rasterSize = 0;
            IntPtr writer = IntPtr.Zero;
            try
            {
                try
                {
                    DwfNativeMethods.DWFClearErrors();
                    // A vector page supplies its native handle, while a raster page is saved as
                    // TIFF into memory and those bytes are passed instead. A page of neither kind
                    // reaches the writer with a zero handle and no raster bytes.
                    if (page as ImGearVectPage != null)
                    {
                        ImGearVectPage vectorPage = (ImGearVectPage)page;
                        vectorHandle = vectorPage.VectorData.NativeHandle;
                        if (vectorHandle == IntPtr.Zero)
                        {
                            ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Vector data i s empty");
                        };
                    }
                    else
                    {
                        if (page as ImGearRasterPage != null)
                        {
                            MemoryStream rasterStream = new MemoryStream();
                            ImGearFileFormats.SavePage(page, rasterStream, 0, ImGearSavingModes.OVERWRITE, ImGearSavingFormats.TIF);
                            rasterData = rasterStream.ToArray();
                            if (rasterData == null || rasterData.Length == 0)
                            {
                                ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Raster image can't be saved as DWF file");
                            };
                            rasterSize = rasterData.Length;
                        };
                    };
                    // dwfOptions.ig picks the raster format code the native writer uses. Formats
                    // not listed fall back to 33, the same code as PDF.
                    DefaultFormatOptions dwfOptions = (DefaultFormatOptions)formatOptions;
                    int rasterFormat = 0;
                    int contentSize = 0;
                    byte[] buffer = null;
                    int offset = 0;
                    int chunkSize = 0;
                    // The raster format codes of the native writer. The case names are the core's formats; of
                    // the names the two copies give (this one and 047's PXD), only PDF for 33 (the
                    // default) agrees, and the core holds no TIFF-with-JPEG format.
                    switch (dwfOptions.ig)
                    {
                        case ImGearFormats.BMP:
                            rasterFormat = 2;
                            break;
                        case ImGearFormats.GIF:
                            rasterFormat = 4;
                            break;
                        case ImGearFormats.JPG:
                            rasterFormat = 14;
                            break;
                        case ImGearFormats.TIF:
                            rasterFormat = 31;
                            break;
                        case ImGearFormats.PDF:
                            rasterFormat = 33;
                            break;
                        case ImGearFormats.PNG:
                            rasterFormat = 39;
                            break;
                        case ImGearFormats.WBMP:
                            rasterFormat = 21;
                            break;
                        case ImGearFormats.JP2:
                            rasterFormat = 40;
                            break;
                        default:
                            rasterFormat = 33;
                            break;
                    };
                    // The writer also gets the page's DIB width and height along with whichever of
                    // the handle or raster bytes was set.
                    writer = DwfNativeMethods.DWFCreateWriter(vectorHandle, (int)page.DIB.Width, (int)page.DIB.Height, rasterFormat, rasterData, rasterSize);
                    // DWFWriteContent returns the total size of the produced content, which the
                    // loop below copies out.
                    contentSize = DwfNativeMethods.DWFWriteContent(writer);
                    buffer = new byte[4096];
                    offset = 0;
                    while (true)
                    {
                        // Chunks are at most 4096 bytes. For 10000 bytes the loop writes 4096,
                        // 4096 and 1808, then chunkSize is 0 and the loop stops. Zero content
                        // writes nothing.
                        chunkSize = contentSize >= offset + buffer.Length ? buffer.Length : contentSize - offset;
                        if (chunkSize <= 0)
                        {
                            break;
                        };
                        DwfNativeMethods.DWFFlushInternalBuffer(writer, buffer, offset, chunkSize);
                        offset += chunkSize;
                        // Only chunkSize bytes are written, so a short last chunk carries no
                        // leftover bytes from the chunk before it.
                        stream.Write(buffer, 0, chunkSize);
                    };
                    // Native errors are checked only after all chunks have gone to the stream.
                    ThrowLastError();
                }
                catch (Exception ex)
                {
                    // ImGearExceptions pass through, and anything else is reported as
                    // INTERNAL_FAILURE.
                    if (ex is ImGearException)
                    {
                        throw ex;
                    }
                    ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, "Can't read page");
                };
            }
            finally
            {
                // Only the native writer is destroyed here, on every path. The vector handle is
                // left alone because the page still holds it.
                if (writer != IntPtr.Zero)
                {
                    DwfNativeMethods.DWFDestroyWriter(writer);
                };
            };
            return;
        }

        private bool Detect(SeekableStream stream)
        {
            try
            {
                // The stream must be longer than 12 bytes, so a stream of 12 bytes or fewer is
                // never detected. The header is read from the stream's current position.
                if (stream.Length > 12)
                {
                    byte[] header = new byte[12];
                    stream.Read(header, 0, header.Length);
                    // A nonzero result from DWFDetect counts as DWF.
                    return !(DwfNativeMethods.DWFDetect(header, header.Length) == 0);
                };
            }
            catch (EndOfStreamException ex)
            {
                // An end-of-stream error is passed on to the caller, and every other failure
                // counts as not detected.
                throw ex;
            }
            catch (Exception)
            {
            }
            return false;
        }

        private int GetPageCountInternal(SeekableStream stream, FormatOptions formatOptions)
        {
            int pageCount = 0;
            IntPtr reader = IntPtr.Zero;
            try
            {
                try
                {
                    DwfNativeMethods.DWFClearErrors();
                    DefaultFormatOptions dwfOptions = (DefaultFormatOptions)formatOptions;
                    // Counting reads the whole file and builds a full native reader, which the
                    // finally block destroys.
                    byte[] fileData = new byte[(int)stream.Length];
                    stream.Read(fileData, 0, fileData.Length);
                    reader = DwfNativeMethods.DWFCreateReader(fileData, fileData.Length, (int)dwfOptions.a);
                    pageCount = DwfNativeMethods.DWFGetPageCount(reader);
                    // An error recorded by the native count replaces its result with an exception.
                    ThrowLastError();
                }
                catch (Exception ex)
                {
                    if (ex is ImGearException)
                    {
                        throw ex;
                    }
                    ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, "Can't get page count");
                };
            }
            finally
            {
                if (reader != IntPtr.Zero)
                {
                    DwfNativeMethods.DWFDestroyReader(reader);
                };
            };
            return pageCount;
        }

    }
}
