/*
 * Reads vector pages from streams recognised by HpglReader.IsHpglStream, and refuses all writing.
 * Each page gets a new native vector data handle that HpglReader parses into, and the resulting
 * ImGearVectPage then owns it. The page count comes from a counting pass that parses toward page
 * 65535 without a handle and reads the reader's last page index. A document read takes consecutive
 * pages until a page read throws. Unlike the DWG/DXF formats, these members take no lock.
 */
using SeekableStream = App.Metadata.EndianStream;
using System;
using FormatOptions = Codecs.FormatOptions;
using IGFormatCommands = ImageGear.Formats.IGFormatCommands;
using ImGearCompressions = ImageGear.Formats.ImGearCompressions;
using ImGearPage = ImageGear.Core.ImGearPage;
using ImGearSavingModes = ImageGear.Formats.ImGearSavingModes;
using ImGearSaveOptions = ImageGear.Formats.ImGearSaveOptions;
using ImGearDocument = ImageGear.Core.ImGearDocument;
using ImageFormatBase = Codecs.ImageFormatBase;
using ImGearException = ImageGear.Core.ImGearException;
using ImGearErrorCodes = ImageGear.Core.ImGearErrorCodes;
using ImGearRasterPage = ImageGear.Core.ImGearRasterPage;
using ImGearRGBQuad = ImageGear.Core.ImGearRGBQuad;
using ImGearColorSpace = ImageGear.Core.ImGearColorSpace;
using ImGearColorSpaceIDs = ImageGear.Core.ImGearColorSpaceIDs;
using ImGearVectPage = ImageGear.Vector.ImGearVectPage;

namespace CadVectorFormats
{
    /// <summary>
    /// Options for the reader. The field a is passed straight to each HpglReader constructor.
    /// </summary>
    internal class CadReadOptions : FormatOptions
    {
        // The width that the HPGL reader draws the page to.
        internal int a;


        public CadReadOptions()
        {
        }
    }

    internal class CadFormat : ImageFormatBase
    {
        public override FormatOptions GetOptions()
        {
            return new global::CadVectorFormats.CadReadOptions();
        }

        internal CadFormat()
        {
            r();
            p();
        }
        [System.Security.Permissions.PermissionSetAttribute(System.Security.Permissions.SecurityAction.Assert, Name="FullTrust")]
        public override int GetPageCount(SeekableStream IOStream, FormatOptions FrmtOptions)
        {
            // The page count costs a full parse of the stream, done by ReadPageCount.
            return ReadPageCount(IOStream, FrmtOptions);
        }
        [System.Security.Permissions.PermissionSetAttribute(System.Security.Permissions.SecurityAction.Assert, Name="FullTrust")]
        public override bool CanBeDetected(SeekableStream IOStream)
        {
            return global::CadVectorFormats.HpglReader.IsHpglStream(IOStream);
        }
        [System.Security.Permissions.PermissionSetAttribute(System.Security.Permissions.SecurityAction.Assert, Name="FullTrust")]
        public override ImGearPage ReadPage(SeekableStream IOStream, int PageNum, IGFormatCommands Options, FormatOptions FrmtOptions)
        {
            return ReadPageInternal(IOStream, PageNum, Options, FrmtOptions);
        }
        public override ImGearRasterPage ReadThumbnail(SeekableStream IOStream, int PageNum, IGFormatCommands options, FormatOptions FrmtOptions)
        {
            ImGearException.ThrowError(ImGearErrorCodes.THUMBNAIL_NOT_PRESENT);
            return null;
        }
        [System.Security.Permissions.PermissionSetAttribute(System.Security.Permissions.SecurityAction.Assert, Name="FullTrust")]
        public override ImGearDocument ReadDocument(SeekableStream IOStream, int StartPageNumber, int PageCount, IGFormatCommands Options, FormatOptions FrmtOptions)
        {
            return ReadDocumentInternal(IOStream, StartPageNumber, PageCount, Options, FrmtOptions);
        }
        /// <summary>
        /// Writing is never supported; the three write members all refuse.
        /// </summary>
        public override bool CanWrite(ImGearPage Page, ImGearCompressions Compression, ImGearSaveOptions saveOptions)
        {
            return false;
        }
        public override void WriteStdPage(ImGearPage Page, SeekableStream IOStream, int PageNum, ImGearCompressions Compression, ImGearSavingModes SaveMode, ImGearSaveOptions SaveOptions, FormatOptions FrmtOptions)
        {
            ImGearException.ThrowError(ImGearErrorCodes.CANT_SAVE_FORMAT);
        }
        public override void WriteDocument(ImGearDocument Doc, SeekableStream IOStream, int StartPageFile, ImGearCompressions Compression, ImGearSavingModes SaveMode, ImGearSaveOptions SaveOptions, FormatOptions FrmtOptions)
        {
            ImGearException.ThrowError(ImGearErrorCodes.CANT_SAVE_FORMAT);
        }
        private ImGearDocument ReadDocumentInternal(SeekableStream IOStream, int StartPageNumber, int PageCount, IGFormatCommands Options, FormatOptions FrmtOptions)
        {
            ImGearDocument Doc = null;
            Doc = new ImGearDocument();
            // A negative PageCount makes 65535 only an upper bound, because the loop stops at the
            // first page that fails to read. Otherwise the end is start plus count: start 2 with
            // count 3 reads pages 2, 3 and 4.
            if (PageCount < 0)
            {
                PageCount = 65535;
            }
            else
            {
                PageCount += StartPageNumber;
            }
            for (int PageNum = StartPageNumber; PageNum < PageCount; PageNum++)
            {
                try
                {
                    ImGearPage Page = ReadPageInternal(IOStream, PageNum, Options, FrmtOptions);
                    if (Page != null)
                    {
                        Doc.Pages.Add(Page);
                    }
                }
                catch (Exception)
                {
                    break;
                }
            }
            return Doc;
        }
        private ImGearPage ReadPageInternal(SeekableStream pIIO, int pageNumber, IGFormatCommands Options, FormatOptions frmtOptions)
        {
            ImGearPage vPage = null;
            int[] bits;
            int i;
            IntPtr h = IntPtr.Zero;
            // A zero handle after DataCreate skips the parse, and the method returns null.
            global::App.VectorInterop.NativeVectorMethods.DataCreate(ref h);
            if (h != IntPtr.Zero)
            {
                global::CadVectorFormats.CadReadOptions options = (global::CadVectorFormats.CadReadOptions)frmtOptions;
                HpglReader vReader = new HpglReader(h, options.a);
                try
                {
                    // The parse writes drawing data into h and sets the reader's ColorSpace,
                    // PageWidth, RasterWidth and Palette, which the page is built from below.
                    vReader.ParsePage(pIIO, pageNumber, options);
                }
                catch (Exception ex)
                {
                    // On failure the native handle is released before rethrowing, because no page
                    // exists yet to own it. An ImGearException passes through, and any other error
                    // becomes INTERNAL_FAILURE.
                    global::App.VectorInterop.NativeVectorMethods.DataDestroy(h);
                    if (ex is ImGearException)
                    {
                        throw ex;
                    }
                    ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, "Can't read page");
                }
                if (vReader.ColorSpace == ImGearColorSpaceIDs.RGB)
                {
                    // RGB gives three 8-bit channels and any other colour space gives one.
                    bits = new int[] { 8, 8, 8 };
                }
                else
                {
                    bits = new int[] { 8 };
                }
                for (i = 0; i < (bits).Length; i++)
                {
                    bits[i] = 8;
                }
                vPage = new ImGearVectPage(vReader.PageWidth, vReader.RasterWidth, new ImGearColorSpace(vReader.ColorSpace), bits);
                ((ImGearVectPage)vPage).vectorData.NativeHandle = h;
                if (vReader.ColorSpace == ImGearColorSpaceIDs.Indexed)
                {
                    // The page palette gets exactly as many entries as the reader's palette,
                    // copied in order.
                    vPage.DIB.Palette = new ImGearRGBQuad[vReader.Palette.Length];
                    System.Array.Copy(vReader.Palette, vPage.DIB.Palette, vReader.Palette.Length);
                }
            }
            return vPage;
        }
        private int ReadPageCount(SeekableStream IOStream, FormatOptions FrmtOptions)
        {
            global::CadVectorFormats.CadReadOptions options = (global::CadVectorFormats.CadReadOptions)FrmtOptions;
            // A zero handle makes this a counting pass with no drawing data stored. Requesting
            // page 65535 makes the parser go through the stream, and CurrentPage + 1 becomes the
            // count, so a CurrentPage of 2 reports 3 pages.
            HpglReader vReader = new HpglReader(IntPtr.Zero, options.a);
            vReader.ParsePage(IOStream, 65535, options);
            return vReader.CurrentPage + 1;
        }
    }
}
