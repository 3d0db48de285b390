/*
 * Declares the JPEG 2000 option enums and the plain structs passed to the native codec, and
 * implements the JPX raster format on top of them. Reading runs CanBeDetected, then DecodeHeader,
 * which wraps the stream in a NetSource, asks the native library for page geometry and registers
 * PageHeader.RawBits as the source's row buffer. CreatePage then builds an empty page from that
 * header, and DecodePixels copies RawBits into the page's DIB. Writing runs PrepareSavingParams to
 * pick one of a fixed set of pixel layouts, and WritePage hands the page, its key/value metadata
 * and the options to PageHeader.Write. NetCompatibleParams flattens FormatOptions into the form
 * each native call takes.
 */
using System;
using System.Collections;
using App.Metadata;
using Codecs;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.JPEG2K;

namespace ImageGear.Formats.JPEG2K
{
    /// <summary>
    /// Flat image description passed by reference to the native target constructor in NetTarget. As
    /// a struct with default sequential layout, its field order is the order the native side reads.
    /// </summary>
    internal struct IGNETDIBInfo
    {
        public Int32 Width;
        public Int32 Height;
        public Int32 ChannelsQty;
        public ImGearColorSpace ColorspaceID;
        public Int32 PaletteLength;
        public bool Signed;
    } // struct IGNETDIBInfo

    // COMMON ENUMS

    public enum ImGearJPEG2KCompressions
    {
        /// <summary>
        /// The decode paths in this file only use LOSSY. DecodeHeader and GetPageCount both pass it
        /// to NetCompatibleParams, and it is the value recorded in the compression metadata leaf.
        /// </summary>
        LOSSY,
        LOSSLESS
    } // ImGearJPEG2KCompressions

    public enum ImGearJPEG2KFilters
    {
        /// <summary>
        /// AUTO is -1 so it stays apart from the two explicit filter values. NetCompatibleParams
        /// casts the chosen member to int, so these numbers are what the native side receives.
        /// </summary>
        AUTO = -1,
        REVERSIBLE = 0,
        IRREVERSIBLE = 1
    } // ImGearJPEG2KFilters

    public enum ImGearJPEG2KProgressionOrders
    {
        /// <summary>
        /// Members after LRCP take the implicit values 1 through 4 in declaration order, and
        /// NetCompatibleParams sends them as progression_order. Reordering the members changes the
        /// numbers sent.
        /// </summary>
        LRCP = 0,
        RLCP,
        RPCL,
        PCRL,
        CPRL
    } // ImGearJPEG2KProgressionOrders

    public enum ImGearJPEG2KModes
    {
        FAST = 0,
        FUSSY,
        RESILIENT
    } // ImGearJPEG2KModes

    public enum ImGearJPEG2KCodeBlockStyles
    {
        /// <summary>
        /// Each style other than ALL_OFF is a distinct power of two, so styles can be OR-ed
        /// together. For example, BYPASS | RESTART gives 5, and NetCompatibleParams sends the
        /// combined int as code_block_style.
        /// </summary>
        ALL_OFF = 0,
        BYPASS = 1,
        RESET = 2,
        RESTART = 4,
        CAUSAL = 8,
        ERTERM = 16,
        SEGMARK = 32
    } // ImGearJPEG2KCodeBlockStyles

    public enum ImGearJPEG2KType
    {
        CODESTREAM = 0,
        FILE_FORMAT = 1// JP2 and any subformats
    } // ImGearJPEG2KType

    internal enum IGJPEG2KColorSpace
    {
        JP2_sLUM_SPACE = 0,
        JP2_sRGB_SPACE = 1,
        JP2_sYCC_SPACE = 2,
        JP2_iccLUM_SPACE = 3,
        JP2_iccRGB_SPACE = 4,
        JPX_CMYK_SPACE = 5
    } // IGJPEG2KColorSpace

    // IGJ2K_Coords
    internal struct IGJP2KCoords
    {
        public Int32 m_img_start_x;
        public Int32 m_img_start_y;
        public Int32 m_img_end_x;
        public Int32 m_img_end_y;
    } // struct IGJP2KCoords

    // ig_net_palette
    internal struct IGNETPalette
    {
        /// <summary>
        /// One byte each for Red, Green, Blue and Reserved, in that order. Arrays of this struct go
        /// straight to the native target constructor, so the field order is the entry layout.
        /// </summary>
        public byte Red;
        public byte Green;
        public byte Blue;
        public byte Reserved;
    } // struct IGNETPalette

    // KduState
    internal struct KduState
    {
        public System.IntPtr pInterface;
    } // struct KduState
} // namespace ImageGear.Formats.JPEG2K

namespace ImageGear.Jpeg2KInterop
{
    /// <summary>
    /// Summary description for JpxFormat.
    /// </summary>
    internal partial class JpxFormat : RasterFormatBase
    {
        // static creator
        public static IImGearFormat Create()
        {
            return new JpxFormat();
        }

        // constructor
        public JpxFormat()
            : base()
        {
            Initialize();
            ClearError();
        }

        // FormatBase

        public override bool CanBeDetected(EndianStream IOStream)
        {
            // Detection never throws: any failure while reading leaves the result false.
            bool m_result = false;
            // Verify it is at least long enough to hold the JP2 header
            try
            {
                // The last byte tested is at index 22, so 23 bytes are needed. Shorter streams are
                // rejected without reading.
                if (IOStream.Length >= 23)
                {
                    // Reads from the stream's current position, so the offsets tested below are
                    // relative to it; the position ends up 23 bytes further on.
                    byte[] header = IOStream.ReadBytes(23);
                    // Compares fixed byte values at offsets 4 to 7 and 20 to 22; all seven must
                    // match.
                    if (header[4] == 0x6a &&
                        header[5] == 0x50 &&
                        header[6] == 0x20 &&
                        header[7] == 0x20 &&
                        header[20] == 0x6a &&
                        header[21] == 0x70 &&
                        header[22] == 0x78)
                    {
                        m_result = true;
                    }
                }
            }

            catch (System.Exception /* throwaway */)
            {
                // nada
            }

            return m_result;
        } // JpxFormat.CanBeDetected

        /// <summary>
        /// Counts pages using LOSSY options for page 0 and a source with a null metadata tree. With
        /// a null tree, the source's metadata callback returns at once, so counting adds no leaves
        /// anywhere.
        /// </summary>
        public override Int32 GetPageCount(EndianStream IOStream, Codecs.FormatOptions FrmtOptions)
        {
            FormatOptions m_opts = (FormatOptions)FrmtOptions;

            var codestreamOpts = new NetCompatibleParams(
                m_opts, 
                ImageGear.Formats.JPEG2K.ImGearJPEG2KCompressions.LOSSY,
                0
                );

            var codestream = new NetSource(IOStream, null, ImGearMetadataFormats.ImGearJPX);
            int m_pageCount = NativeLibraryBase.JPEG2K_GetPageCount(codestream.NativeObject, ref codestreamOpts);
            codestream.Dispose();

            return m_pageCount;
        } // JpxFormat.GetPageCount

        /// <summary>
        /// Decodes the requested page here, not only its header, because the pixel rows end up in
        /// RawBits and DecodePixels later copies them. DecodeHeader must therefore run before
        /// CreatePage and DecodePixels for the same header.
        /// </summary>
        public override FormatInfoBase DecodeHeader(EndianStream IOStream, Int32 PageNum, bool ReadMetaData, Codecs.FormatOptions FrmtOptions)
        {
            FormatOptions m_opts = (FormatOptions)FrmtOptions;
            PageHeader m_Header = new PageHeader();
            // The root tree uses the JPX format as both its format and its tag. CreateMetadataInfo
            // only reads trees shaped this way, and the source adds native metadata leaves to this
            // tree.
            m_Header.Metadata = new ImGearMetadataTree(ImGearMetadataFormats.ImGearJPX, (int)ImGearMetadataFormats.ImGearJPX);

            try
            {
                // create the object
                var codestream = new NetSource(IOStream, m_Header.Metadata, ImGearMetadataFormats.ImGearJPX);

                var codestreamOpts = new NetCompatibleParams(
                    m_opts, 
                    ImageGear.Formats.JPEG2K.ImGearJPEG2KCompressions.LOSSY,
                    PageNum
                    );

                Int64 corig_pos = IOStream.Position;

                // get header info
                ImageGear.Formats.JPEG2K.ImGearJPEG2KCompressions natCompr = ImageGear.Formats.JPEG2K.ImGearJPEG2KCompressions.LOSSY;
                int pnum, codestrQty, lblocks, cprecs, cblks, cother, clayers;
                // The out values are mapped by position: pnum becomes Bpp, clayers becomes Cps,
                // cprecs becomes Width and cblks becomes Height.
                NativeLibraryBase.JPEG2K_GetPageInfoEx(codestream.NativeObject, ref codestreamOpts, PageNum, out pnum, out codestrQty, out lblocks, out cprecs, out cblks, out cother, out clayers);
 
                // stash for later on
                m_Header.Bpp = pnum;
                m_Header.Cps = clayers;
                m_Header.Width = cprecs;
                m_Header.Height = cblks;

                // get our bitmap scanlines
                int scanLength = PixelCopier.GetImageStride(pnum, clayers, cprecs);
                // The buffer is the row count times one stride; for example, 200 rows at a
                // 600-byte stride give 120000 bytes. checked turns an overflow into an
                // OverflowException, which the ImGearException handler below does not catch.
                m_Header.RawBits = new byte[checked(cblks * scanLength)];

                // write dat stuff
                codestream.SetPixelBuffer(m_Header.RawBits, scanLength);
                // RawBits is handed to the source before this native call. Any row delivered
                // through the source's copy callback is then written into RawBits at offset row ×
                // stride, clipped to the buffer's end.
                NativeLibraryBase.JPEG2K_Free(codestream.NativeObject, ref codestreamOpts, PageNum, 0);

                // The source keeps the palette its palette callback last built. CreatePage uses
                // whether one exists to choose between indexed and gray for 5 to 8 bit
                // single-component images.
                if (codestream.Palette != null)
                {
                    m_Header.Palette = codestream.Palette;
                }

                // cleanup
                codestream.Dispose();

                // When metadata is requested, two fixed leaves are appended after any native
                // leaves: compression set to natCompr, which is LOSSY here, and filtering set to
                // 0.
                if (ReadMetaData)
                {
                    m_Header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearJPX, (int)ImGearJPXTagIDs.cCompression, (uint)natCompr, ImGearNativeDataTypes.UINT32, true));
                    m_Header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearJPX, (int)ImGearJPXTagIDs.cFiltering, (UInt32)0, ImGearNativeDataTypes.UINT32, true));
                }
            }
            catch (ImGearException exc)
            {
                // Rethrows with the same error code and message; exceptions of any other type pass
                // through unchanged.
                ImGearException.ThrowError(exc.ErrorCode, exc.Message);
            }
            return m_Header;
        } // JpxFormat.DecodeHeader

        /// <summary>
        /// Builds an empty page from the decoded header. One component is indexed up to 4 bits; at
        /// 5 to 8 bits it is indexed if a palette arrived and gray otherwise; at 9 to 16 bits it is
        /// gray. Three components give RGB and four give CMYK, both at 8 bits per channel whatever
        /// Bpp holds.
        /// </summary>
        public override ImGearRasterPage CreatePage(FormatInfoBase Header)
        {
            int[] m_sampleDepths = null;
            ImGearRasterPage m_Page = null;
            PageHeader m_Header = (PageHeader)Header;
            ImGearColorSpaceIDs m_colorSpaceID = ImGearColorSpaceIDs.RGB;

            // Can JPX not have fewer than 3 components?
            if (m_Header.Cps == 1)
            {
                if (m_Header.Bpp == 1)
                {
                    m_sampleDepths = new Int32[1];
                    m_sampleDepths[0] = m_Header.Bpp;
                    m_colorSpaceID = ImGearColorSpaceIDs.Indexed;
                }
                else if (m_Header.Bpp <= 4)
                {
                    m_sampleDepths = new Int32[1];
                    m_sampleDepths[0] = m_Header.Bpp;
                    m_colorSpaceID = ImGearColorSpaceIDs.Indexed;
                }
                else if (m_Header.Bpp <= 8)
                {
                    m_sampleDepths = new Int32[1];
                    m_sampleDepths[0] = m_Header.Bpp;

                    // A one-component 5 to 8 bit image is treated as indexed when the decoder handed a
                    // palette, and as grayscale otherwise.
                    if (m_Header.Palette != null)
                    {
                        m_colorSpaceID = ImGearColorSpaceIDs.Indexed;
                    }
                    else
                    {
                        m_colorSpaceID = ImGearColorSpaceIDs.Grayscale;
                    }
                }
                else if (m_Header.Bpp <= 16)
                {
                    m_sampleDepths = new Int32[1];
                    m_sampleDepths[0] = m_Header.Bpp;
                    m_colorSpaceID = ImGearColorSpaceIDs.Grayscale;
                }
            }
            else if (m_Header.Cps == 3)
            {
                m_sampleDepths = new Int32[3];
                m_sampleDepths[0] = m_sampleDepths[1] = m_sampleDepths[2] = 8;
                m_colorSpaceID = ImGearColorSpaceIDs.RGB;
            }
            else if (m_Header.Cps == 4)
            {
                m_sampleDepths = new Int32[4];
                m_sampleDepths[0] = m_sampleDepths[1] = m_sampleDepths[2] = m_sampleDepths[3] = 8;
                m_colorSpaceID = ImGearColorSpaceIDs.CMYK;
            }

            // For any other component count, or a single component deeper than 16 bits,
            // m_sampleDepths is still null and the color space is still RGB at this point.
            m_Page = new ImGearRasterPage(m_Header.Width, m_Header.Height,
                                          new ImGearColorSpace(m_colorSpaceID),
                                          m_sampleDepths, false);

            m_Page.DIB.ImageResolution = new ImGearResolution(m_Header.ResolutionX, 1, m_Header.ResolutionY, 1, ImGearResolutionUnits.CENTIMETERS);

            // Linking the header's tree makes it the page's metadata, which CreateMetadataInfo
            // reads when the page is saved.
            m_Page.Metadata.Child = m_Header.Metadata;

            return m_Page;
        } // JpxFormat.CreatePage

        public override void DecodePixels(ImGearRasterPage Page, EndianStream IOStream, FormatInfoBase Header)
        {
            PageHeader m_Header = (PageHeader)Header;
            // The stream is not read here. The pixels were already decoded into RawBits by
            // DecodeHeader and are copied into the DIB using the header's bit depth.
            PixelCopier.DecompressDataToDIB(Page.DIB, m_Header.RawBits, m_Header.Bpp);
        } // JpxFormat.DecodePixels

        /// <summary>
        /// Collects the key and value strings to write from the page's metadata, reading only a
        /// root tree whose format and tag are both JPX, as DecodeHeader builds. Non-leaf children
        /// and non-string data are skipped, and a later key or value leaf overwrites an earlier
        /// one. The walk stops at the first leaf of another format.
        /// </summary>
        private MetadataInfo CreateMetadataInfo(ImGearRasterPage Page)
        {
            MetadataInfo tMetadata = new MetadataInfo();
            ImGearMetadataNode tNode = Page.Metadata.Child;

            if (tNode != null && tNode is ImGearMetadataTree)
            {
                ImGearMetadataTree tTree = (ImGearMetadataTree)tNode;
                if (tTree.Format == ImGearMetadataFormats.ImGearJPX &&
                    tTree.Tag == (int)ImGearMetadataFormats.ImGearJPX)
                {
                    foreach (ImGearMetadataNode i in tTree.Children)
                    {
                        if (i is ImGearMetadataLeaf)
                        {
                            ImGearMetadataLeaf z = (ImGearMetadataLeaf)i;
                            if (z.Format == ImGearMetadataFormats.ImGearJPX)
                            {
                                switch ((ImGearJPXTagIDs)z.Tag)
                                {
                                    case ImGearJPXTagIDs.cKey:
                                        if (z.Data is string)
                                            tMetadata.Key = z.Data;
                                        break;
                                    case ImGearJPXTagIDs.cValue:
                                        if (z.Data is string)
                                            tMetadata.Value = z.Data;
                                        break;
                                }
                            }
                            else
                                break;
                        }
                    }
                }
            }

            return tMetadata;
        } // JpxFormat.CreateMetadataInfo

        /// <summary>
        /// Builds the list of pixel layouts this format can save and lets
        /// RasterConversion.PrepareForSave match the page against it. The indexed 1, 4 and 8 bit
        /// entries are offered only when saving the file format, not a bare codestream.
        /// </summary>
        public override ConversionResult PrepareSavingParams(
            ImGearRasterPage Page, Codecs.FormatOptions FrmtOptions,
            ImGearCompressions Compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
        {
            // convert formats into gigantic JPEG2K lookup table
            ArrayList m_matrix = new ArrayList();
            FormatOptions m_opts = (FormatOptions)FrmtOptions;

            if (m_opts.eJPEG2KFormat == ImGearJPEG2KType.FILE_FORMAT)
            {
                // order: monochrome, grayscale, rgb
                m_matrix.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 1, 0, new FormatIdHolder(IGJPXFormatIDs.I_1)));
                m_matrix.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 4, 0, new FormatIdHolder(IGJPXFormatIDs.I_4)));
                m_matrix.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 8, 0, new FormatIdHolder(IGJPXFormatIDs.I_8)));
            }

            m_matrix.Add(new PixelFormat(ImGearColorSpaceIDs.Grayscale, 8, 0, new FormatIdHolder(IGJPXFormatIDs.Gy_8)));
            m_matrix.Add(new PixelFormat(ImGearColorSpaceIDs.Grayscale, 16, 0, new FormatIdHolder(IGJPXFormatIDs.Gy_16)));
            m_matrix.Add(new PixelFormat(ImGearColorSpaceIDs.RGB, 8, 0, new FormatIdHolder(IGJPXFormatIDs.RGB_24)));
            m_matrix.Add(new PixelFormat(ImGearColorSpaceIDs.CMYK, 8, 0, new FormatIdHolder(IGJPXFormatIDs.CMYK_32)));

            // A null result means the page matched no layout; it is returned as is for the caller
            // to handle.
            ConversionResult m_params = RasterConversion.PrepareForSave(Page, m_matrix, saveOptions, allocateBuffers);

            // check return val for NULL
            if (m_params == null)
            {
                return null;
            }

            // FormatData is cast to FormatIdHolder. The switch below accepts only the seven ids
            // listed above and reports any other as a layout that cannot be saved.
            FormatIdHolder m_jpxParams = (FormatIdHolder)m_params.FormatData;

            switch (m_jpxParams.FormatId)
            {
                case IGJPXFormatIDs.I_1:
                case IGJPXFormatIDs.I_4:
                case IGJPXFormatIDs.I_8:
                case IGJPXFormatIDs.Gy_8:
                case IGJPXFormatIDs.Gy_16:
                case IGJPXFormatIDs.RGB_24:
                case IGJPXFormatIDs.CMYK_32:
                    break;
                default:
                    ImGearException.ThrowError(ImGearErrorCodes.VALUES_ARE_INCOMPATIBLE, "This DIB format cannot be saved.");
                    break;
            }

            return m_params;
        } // JpxFormat.PrepareSavingParams

        /// <summary>
        /// Saves one page. It gets the conversion for this page, builds a fresh PageHeader with a
        /// single codestream number, and lets PageHeader.Write produce the output. The using block
        /// disposes the conversion result whether writing ends normally or throws.
        /// </summary>
        public override void WritePage(
            ImGearRasterPage Page, EndianStream IOStream, Int32 PageNum, ImGearCompressions Compression,
            ImGearSavingModes SaveMode, ImGearSaveOptions saveOptions, Codecs.FormatOptions FrmtOptions)
        {
            using (ConversionResult m_params = base.GetSavingParams(Page, FrmtOptions, Compression, saveOptions))
            {
                // A null conversion means the page fits no offered layout and compression, and it
                // is reported as incompatible.
                if (m_params == null)
                {
                    ImGearException.ThrowError(ImGearErrorCodes.VALUES_ARE_INCOMPATIBLE
                        , "The image is incompatible with the output format and/or compression."
                        , (int)ImGearMetadataFormats.ImGearJPX
                        , (int)Compression
                        );
                }

                FormatOptions m_opts = (FormatOptions)FrmtOptions;

                PageHeader m_raster = new PageHeader();
                // Key and value come from the page's own metadata tree and are read before writing
                // starts.
                MetadataInfo m_natvMetadata = CreateMetadataInfo(Page);
                m_raster.SepAlpha = true;

                m_raster.CurrCodestrNum = 1;
                m_raster.NumList = new UInt16[m_raster.CurrCodestrNum];
                // CodestrMaxNum starts at -1 in the PageHeader constructor, so the increment makes
                // it 0 and the single NumList entry is 0.
                m_raster.NumList[0] = (UInt16)(m_raster.CodestrMaxNum = ++m_raster.CodestrMaxNum);

                m_raster.Write(Page, m_natvMetadata, m_opts, IOStream, m_params);

                m_raster.SepAlpha = true;
            }
        } // JpxFormat.WritePage

        // JpxFormat.FormatOptions
        [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)]
        internal partial class FormatOptions : Codecs.FormatOptions
        {
            public FormatOptions()
            {
            }
        } // JpxFormat.FormatOptions

        // JpxFormat.PageHeader
        private partial class PageHeader : FormatInfoBase
        {
            // properties

            public Int32 CodestrMaxNum
            {
                get
                {
                    return codestrMaxNum;
                }
                set
                {
                    codestrMaxNum = value;
                }
            }

            public Int32 Bpp
            {
                get
                {
                    return bpp;
                }
                set
                {
                    bpp = value;
                }
            }

            public Int32 Cps
            {
                get
                {
                    return cps;
                }
                set
                {
                    cps = value;
                }
            }

            public Int32 ResolutionX
            {
                get
                {
                    return resolutionX;
                }
                set
                {
                    resolutionX = value;
                }
            }

            public Int32 ResolutionY
            {
                get
                {
                    return resolutionY;
                }
                set
                {
                    resolutionY = value;
                }
            }

            public Int32 Width
            {
                get
                {
                    return width;
                }
                set
                {
                    width = value;
                }
            }

            public Int32 Height
            {
                get
                {
                    return height;
                }
                set
                {
                    height = value;
                }
            }

            public Int32 AlphaComponentsCount
            {
                get
                {
                    return alphaComponentsCount;
                }
            }

            public bool AddPage
            {
                get
                {
                    return addPage;
                }
                set
                {
                    addPage = value;
                }
            }

            public bool SepAlpha
            {
                get
                {
                    return sepAlpha;
                }
                set
                {
                    sepAlpha = value;
                }
            }

            public Int32 CurrCodestrNum
            {
                get
                {
                    return currCodestrNum;
                }
                set
                {
                    currCodestrNum = value;
                }
            }

            public UInt16[] NumList
            {
                get
                {
                    return numList;
                }
                set
                {
                    numList = value;
                }
            }

            // construction/dispose

            public PageHeader()
            {
                // Starting at -1 lets the first increment in WritePage yield codestream number 0.
                codestrMaxNum = -1;
            } // JpxFormat.PageHeader.PageHeader

            // private methods

            private int[] AlignDepths(int[] j)
            {
                // Returns a new array in which depths from 9 to 15 are raised to 16 and all others
                // are kept. For example, {12, 8, 16} gives {16, 8, 16}; the input array is not
                // changed.
                int[] k = new int[j.Length];
                for (int i = 0; i < j.Length; ++i)
                {
                    k[i] = ((j[i] > 8) && (j[i] < 16)) ? 16 : j[i];
                }
                return k;
            } // JpxFormat.PageHeader.AlignDepths

            // FormatInfoBase
            public override ImGearCompressions CommonCompression
            {
                get
                {
                    return ImGearCompressions.JPEG2K;
                }
            } // JpxFormat.PageHeader.CommonCompression
        } // JpxFormat.PageHeader

        // JpxFormat.FormatIdHolder
        private partial class FormatIdHolder
        {
            public FormatIdHolder(IGJPXFormatIDs formatID)
            {
                FormatId = formatID;
            } // JpxFormat.FormatIdHolder
        } // JpxFormat.FormatIdHolder

        // JpxFormat.MetadataInfo
        private partial class MetadataInfo
        {
            public MetadataInfo()
            {
            }
        } // JpxFormat.MetadataInfo

        internal partial struct NetCompatibleParams
        {
            /// <summary>
            /// Copies FormatOptions into the flat fields the native calls take, casting enum
            /// options to int. quality_layers_qty is the length of pnQualityLayers, so that array
            /// must not be null. Compression and page number come from the caller, not from the
            /// options.
            /// </summary>
            public NetCompatibleParams(
                FormatOptions nativeOpts, 
                ImageGear.Formats.JPEG2K.ImGearJPEG2KCompressions nativeCompression,
                int pageNum)
            {
                discard_levels = nativeOpts.nDiscardLevels;
                mode = (int)nativeOpts.nMode;
                file_format = (int)nativeOpts.eJPEG2KFormat;
                filters = (int)nativeOpts.eFilters;
                stitch_tiles = nativeOpts.bStitchTiles;
                progression_order = (int)nativeOpts.eProgressionOrder;
                wavelet_levels = nativeOpts.nWaveletLevels;
                code_block_size = nativeOpts.nCodeBlockSize;
                code_block_style = (int)nativeOpts.nCodeBlockStyle;
                quality_layers_qty = nativeOpts.pnQualityLayers.Length;
                rate_bytes = nativeOpts.nRateBytes;
                quant_step = nativeOpts.fQuantStep;
                tile_width = nativeOpts.nTileWidth;
                tile_height = nativeOpts.nTileHeight;
                view_width = nativeOpts.nViewWidth;
                view_height = nativeOpts.nViewHeight;
                compression = (int)nativeCompression;
                page_number = pageNum;
            } // NetCompatibleParams
        } // NetCompatibleParams
    } // JpxFormat
} // namespace ImageGear.Jpeg2KInterop
