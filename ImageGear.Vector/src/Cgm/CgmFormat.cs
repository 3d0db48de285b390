/*
 * Reads and writes CGM pictures as ImageGear vector pages, with each page's drawing held in a
 * native vector-data handle. The public overrides pass through to private helpers.
 * ReadPageInternal creates the native data, lets CgmReader fill it from one picture of the stream,
 * and wraps the handle in an ImGearVectPage that then holds it. ReadDocumentInternal calls it once
 * per page, rewinding the stream each time. Writing hands a vector page's handle and width to
 * CgmWriter, while thumbnails, whole-document writes and raster pages are refused with an error.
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

namespace Cgm
{
    internal class CgmFormat : ImageFormatBase
    {
        public override FormatOptions GetOptions()
        {
            return new CgmOptions();
        }

        internal CgmFormat()
        {
            p();
            r();
        }

        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        public override int GetPageCount(SeekableStream ios, FormatOptions FrmtOptions)
        {
            // Counting needs no vector data, so the reader gets a zero handle and a zero width and
            // only its header and picture count are used.
            CgmReader reader = new CgmReader(IntPtr.Zero, 0);
            reader.InitHeader();
            return reader.CountPictures(ios);
        }

        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        public override bool CanBeDetected(SeekableStream ios)
        {
            return CgmReader.IsCgmStream(ios);
        }

        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        public override ImGearPage ReadPage(SeekableStream ios, int PageNum, IGFormatCommands Options, FormatOptions FrmtOptions)
        {
            return ReadPageInternal(ios, PageNum, Options, FrmtOptions);
        }

        public override ImGearRasterPage ReadThumbnail(SeekableStream ios, int PageNum, IGFormatCommands options, FormatOptions FrmtOptions)
        {
            // CGM carries no thumbnail, so this reports THUMBNAIL_NOT_PRESENT instead of returning
            // a page.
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
            // Answers yes for every page, raster ones included; WritePageInternal is where raster
            // pages are turned away.
            return true;
        }

        [PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
        public override void WriteStdPage(ImGearPage Page, SeekableStream ios, int PageNum, ImGearCompressions Compression, ImGearSavingModes SaveMode, ImGearSaveOptions SaveOptions, FormatOptions FrmtOptions)
        {
            WritePageInternal(Page, ios, PageNum, Compression, SaveMode, SaveOptions, FrmtOptions);
        }

        public override void WriteDocument(ImGearDocument Doc, SeekableStream ios, int StartPageFile, ImGearCompressions Compression, ImGearSavingModes SaveMode, ImGearSaveOptions SaveOptions, FormatOptions FrmtOptions)
        {
            // Only single pages can be written; a whole document is refused.
            ImGearException.ThrowError(ImGearErrorCodes.CANT_SAVE_FORMAT);
        }

        private ImGearPage ReadPageInternal(SeekableStream stream, int pageNumber, IGFormatCommands options, FormatOptions formatOptions)
        {
            int depthIndex;
            ImGearVectPage vectorPage = null;
            IntPtr vectorHandle = IntPtr.Zero;
            // DataCreate allocates the native data the reader draws into. If the handle stays
            // zero, no page is built and null is returned, which ReadDocumentInternal skips.
            NativeVectorMethods.DataCreate(ref vectorHandle);
            if (vectorHandle != IntPtr.Zero)
            {
                CgmOptions cgmOptions = (CgmOptions)formatOptions;
                // cgmOptions.a is the width the reader draws to; the cast expects the options
                // object that GetOptions creates.
                CgmReader reader = new CgmReader(vectorHandle, cgmOptions.a);
                try
                {
                    reader.InitHeader();
                    reader.InitializePicture(stream, pageNumber, cgmOptions);
                }
                catch (Exception ex)
                {
                    // No page holds the handle yet, so it is freed here before the error leaves.
                    // ImGearExceptions pass through as they are, and anything else is reported as
                    // INTERNAL_FAILURE.
                    NativeVectorMethods.DataDestroy(vectorHandle);
                    if (ex is ImGearException)
                    {
                        throw ex;
                    }
                    ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, "Can't read page");
                };
                int[] bitDepths = null;
                // One 8-bit depth per channel: RGB gives {8, 8, 8}, and any other colour space
                // gives a single 8.
                if (reader.ColorSpace == ImGearColorSpaceIDs.RGB)
                    bitDepths = new int[3];
                else
                    bitDepths = new int[1];
                depthIndex = 0;
                while (depthIndex < bitDepths.Length)
                {
                    bitDepths[depthIndex++] = 8;
                };
                vectorPage = new ImGearVectPage(reader.Width, reader.InitialWidth, new ImGearColorSpace(reader.ColorSpace), bitDepths);
                // From here the page holds the native handle, and this method no longer frees it.
                vectorPage.vectorData.NativeHandle = vectorHandle;
                // Indexed pages get a 256-entry palette with the reader's colours copied to the
                // front. With a 16-colour palette, entries 16 to 255 keep their default value.
                if (reader.ColorSpace == ImGearColorSpaceIDs.Indexed)
                {
                    (vectorPage).DIB.Palette = new ImGearRGBQuad[256];
                    Array.Copy(reader.Palette, (vectorPage).DIB.Palette, reader.Palette.Length);
                }
            };
            return vectorPage;
        }

        private ImGearDocument ReadDocumentInternal(SeekableStream stream, int startPage, int endPage, IGFormatCommands options, FormatOptions formatOptions)
        {
            ImGearDocument document = new ImGearDocument();
            // A negative count means read to the end, so the base class's page count becomes the
            // end. Otherwise start plus count is an exclusive end: start 2 with count 3 reads
            // pages 2, 3 and 4.
            if (endPage < 0)
            {
                endPage = base.GetPageCount(stream);
            }
            else
            {
                endPage += startPage;
            };
            int pageIndex;
            long startPosition = stream.Position;
            for (pageIndex = startPage; pageIndex < endPage; pageIndex++)
            {
                try
                {
                    // Each page read starts again from the position the stream had on entry,
                    // because reading a picture moves the stream.
                    stream.Seek(startPosition, IGSeekOrigin.BEGIN);
                    ImGearPage page = ReadPageInternal(stream, pageIndex, options, formatOptions);
                    if (page == null)
                        continue;
                    document.Pages.Add(page);
                }
                catch (Exception)
                {
                    // Any failure ends the loop and returns the pages already read instead of
                    // throwing. Null pages are left out without stopping the loop.
                    break;
                };
            };
            return document;
        }

        private void WritePageInternal(ImGearPage page, SeekableStream stream, int pageNumber, ImGearCompressions compression, ImGearSavingModes saveMode, ImGearSaveOptions saveOptions, FormatOptions formatOptions)
        {
            // Only vector pages can be saved. A vector page whose handle is zero writes nothing
            // and raises no error.
            if (page as ImGearVectPage != null)
            {
                ImGearVectPage vectorPage = (ImGearVectPage)page;
                IntPtr vectorHandle = vectorPage.VectorData.NativeHandle;
                if (vectorHandle != IntPtr.Zero)
                {
                    CgmOptions cgmOptions = (CgmOptions)formatOptions;
                    // The writer takes the page's DIB width, and cgmOptions is passed on to the
                    // body write.
                    CgmWriter writer = new CgmWriter(vectorHandle, (int)page.DIB.Width);
                    writer.InitHeader();
                    writer.WriteMetafileBody(stream, pageNumber, cgmOptions);
                };
            }
            else
            {
                ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Raster image can't be saved as CGM file");
            };
        }

    }
}
