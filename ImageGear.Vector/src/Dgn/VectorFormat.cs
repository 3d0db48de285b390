/*
 * Imports DGN drawings as read-only ImageGear vector pages. ReadPageInternal allocates native
 * vector data, has DgnImporter fill it from the stream at the width set in the options, and wraps
 * the handle in an ImGearVectPage. ReadDocumentInternal runs that over a page range. Every stream
 * counts as one page, CanWrite answers false, and both write paths refuse with CANT_SAVE_FORMAT.
 */
using FormatOptions = Codecs.FormatOptions;
using ImageFormatBase = Codecs.ImageFormatBase;
using App.VectorInterop;
using Dwf;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Vector;
using System;
using System.Security.Permissions;
using U3D;
using SeekableStream = App.Metadata.EndianStream;

namespace Dgn
{
    internal class VectorFormat : ImageFormatBase
    {
        public override FormatOptions GetOptions()
        {
            return new VectorOptions();
        }

        internal VectorFormat()
        {
            r();
            p();
        }

        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        public override int GetPageCount(SeekableStream IOStream, FormatOptions FrmtOptions)
        {
            // GetPageCountInternal returns 1 whatever the stream holds.
            return GetPageCountInternal(IOStream, FrmtOptions);
        }

        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        public override bool CanBeDetected(SeekableStream IOStream)
        {
            return DgnImporter.IsDgnFile(IOStream);
        }

        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        public override ImGearPage ReadPage(SeekableStream IOStream, int PageNum, IGFormatCommands Options, FormatOptions FrmtOptions)
        {
            return ReadPageInternal(IOStream, PageNum, Options, FrmtOptions);
        }

        public override ImGearRasterPage ReadThumbnail(SeekableStream IOStream, int PageNum, IGFormatCommands options, FormatOptions FrmtOptions)
        {
            ImGearException.ThrowError(ImGearErrorCodes.THUMBNAIL_NOT_PRESENT);
            return null;
        }

        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        public override ImGearDocument ReadDocument(SeekableStream IOStream, int StartPageNumber, int PageCount, IGFormatCommands Options, FormatOptions FrmtOptions)
        {
            return ReadDocumentInternal(IOStream, StartPageNumber, PageCount, Options, FrmtOptions);
        }

        public override bool CanWrite(ImGearPage Page, ImGearCompressions Compression, ImGearSaveOptions SaveOptions)
        {
            // Saving is refused for every page, in step with the two write methods that raise
            // CANT_SAVE_FORMAT.
            return false;
        }

        public override void WriteStdPage(ImGearPage Page, SeekableStream IOStream, int PageNum, ImGearCompressions Compression, ImGearSavingModes SaveMode, ImGearSaveOptions SaveOptions, FormatOptions FrmtOptions)
        {
            ImGearException.ThrowError(ImGearErrorCodes.CANT_SAVE_FORMAT);
            return;
        }

        public override void WriteDocument(ImGearDocument Doc, SeekableStream IOStream, int StartPageFile, ImGearCompressions Compression, ImGearSavingModes SaveMode, ImGearSaveOptions SaveOptions, FormatOptions FrmtOptions)
        {
            ImGearException.ThrowError(ImGearErrorCodes.CANT_SAVE_FORMAT);
            return;
        }

        private ImGearDocument ReadDocumentInternal(SeekableStream stream, int startPage, int endPage, IGFormatCommands options, FormatOptions formatOptions)
        {
            ImGearDocument document = new ImGearDocument();
            // A negative count reads up to the base class's page count. Otherwise start plus count
            // is the exclusive end, so start 0 with count 1 reads page 0 only.
            if (endPage < 0)
            {
                endPage = base.GetPageCount(stream);
            }
            else
            {
                endPage += startPage;
            };
            // Unlike the CGM reader, this loop does not rewind the stream between pages or catch a
            // failed page. The first error therefore ends the whole read and reaches the caller.
            for (int pageIndex = startPage; pageIndex < endPage; pageIndex++)
            {
                ImGearPage page = ReadPageInternal(stream, pageIndex, options, formatOptions);
                if (page == null)
                    continue;
                document.Pages.Add(page);
            };
            return document;
        }

        private ImGearPage ReadPageInternal(SeekableStream stream, int pageNumber, IGFormatCommands options, FormatOptions formatOptions)
        {
            int depthIndex;
            ImGearVectPage vectorPage = null;
            IntPtr vectorHandle = IntPtr.Zero;
            // If native data can't be allocated, the handle stays zero and null is returned, which
            // the document loop skips.
            NativeVectorMethods.DataCreate(ref vectorHandle);
            if (vectorHandle != IntPtr.Zero)
            {
                VectorOptions vectorOptions = (VectorOptions)formatOptions;
                // The importer gets the width field a, and the whole options object also goes to
                // ImportDrawing.
                DgnImporter importer = new DgnImporter(vectorHandle, vectorOptions.a);
                try
                {
                    importer.ImportDrawing(stream, pageNumber, vectorOptions);
                }
                catch (Exception ex)
                {
                    // The handle belongs to no page yet, so it is freed before the error goes on.
                    // Non-ImGear exceptions become INTERNAL_FAILURE.
                    NativeVectorMethods.DataDestroy(vectorHandle);
                    if (ex is ImGearException)
                    {
                        throw ex;
                    }
                    ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, "Can't read page");
                };
                int[] bitDepths = null;
                // RGB drawings get three 8-bit channels, and any other colour space gets one.
                if (importer.ColorSpace == ImGearColorSpaceIDs.RGB)
                    bitDepths = new int[3];
                else
                    bitDepths = new int[1];
                depthIndex = 0;
                while (depthIndex < bitDepths.Length)
                {
                    bitDepths[depthIndex++] = 8;
                };
                vectorPage = new ImGearVectPage(importer.Width, importer.Height, new ImGearColorSpace(importer.ColorSpace), bitDepths);
                // The page now holds the native handle, so it is not freed here.
                vectorPage.vectorData.NativeHandle = vectorHandle;
                // Unlike CGM, the palette is sized to exactly the importer's colour count.
                if (importer.ColorSpace == ImGearColorSpaceIDs.Indexed)
                {
                    (vectorPage).DIB.Palette = new ImGearRGBQuad[importer.Palette.Length];
                    Array.Copy(importer.Palette, (vectorPage).DIB.Palette, importer.Palette.Length);
                }
            };
            return vectorPage;
        }

        private int GetPageCountInternal(SeekableStream stream, FormatOptions formatOptions)
        {
            // Every DGN stream is reported as a single page without being read.
            return 1;
        }

    }
}
