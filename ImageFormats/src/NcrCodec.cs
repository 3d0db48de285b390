/*
 * Reads and writes a single-page raster format that starts with a fixed four-byte signature and a
 * little-endian header. CanBeDetected checks the signature, and DecodeHeader reads the header
 * fields into an NcrPageHeader. CreatePage sizes a page from that header, and DecodePixels then
 * fills the page's DIB using the same header. Pixel data is either uncompressed rows at 1, 4, 8 or
 * 24 bits per pixel, or CCITT G4 data passed to FaxDecoder; every other data format is rejected.
 * For saving, PrepareSavingParams converts the page, and SavePage writes a header describing a
 * 1-bit G4 image.
 */
namespace ImageFormats
{
    using System;
    using System.Collections;
    using ImageGear.Core;
    using ImageGear.Formats;
    using App.Metadata;
    using Codecs;

    internal partial class NcrCodec : RasterFormatBase
    {
        /// <summary>
        /// Calls Initialize once the base constructor has run, so every instance is set up the same
        /// way.
        /// </summary>
        public NcrCodec() : base()
        {
            Initialize();
        }

        /// <summary>
        /// Reports exactly one page for any stream, without reading from it.
        /// </summary>
        public override int GetPageCount(EndianStream stream, Codecs.FormatOptions frmtOptions)
        {
            return 1;
        }

        /// <summary>
        /// Reads uncompressed 1-bit rows and stores each one as a run list on a RunLengthDib rather
        /// than as raw bytes in the raster.
        /// </summary>
        private void Bpp1Reading(ImGearRasterPage Page, EndianStream stream, NcrPageHeader Header)
        {
            int Width = 0;
            // This one row buffer is sized from the DIB width and reused for every row, so no
            // per-row allocation happens here.
            int[] RealBuffer = PixelStorage.CreateRowBuffer(Page.DIB.Width);
            // Row byte count is the width divided by eight, rounded up, with no further padding.
            // For example, width 10 gives 10 & 7 = 2, so 10 >> 3 = 1 plus 1 = 2 bytes; width 16
            // gives exactly 2 bytes.
            if ((Page.DIB.Width & 7) != 0)
            {
                Width = (Page.DIB.Width >> 3) + 1;
            }
            else
            {
                Width = Page.DIB.Width >> 3;
            }
            for (int Row = 0; Row < Page.DIB.Height; Row++)
            {
                byte[] Buffer = stream.ReadBytes(Width);
                // When PMI is 0, every byte of the row is inverted with XOR 0xFF before use, so
                // the stored bits are flipped.
                if (Header.ncrh.PMI == 0)
                {
                    for (int i = 0; i < Width; i++)
                    {
                        Buffer[i] ^= 0xFF;
                    }
                }
                // The row bytes and RealBuffer are passed to PixelStorage.a, then RealBuffer goes
                // to CompactRow and the result becomes RowRuns[Row]. The cast throws
                // InvalidCastException unless the page's DIB is a RunLengthDib.
                PixelStorage.a(Buffer, 0, RealBuffer, Page.DIB.Width);
                ((RunLengthDib)Page.DIB).RowRuns[Row] = PixelStorage.CompactRow(RealBuffer);
            }
        }

        private static int AlignImageSize(int iSizePixel, int iBitCount)
        {
            return (((iSizePixel * iBitCount) + 31) & (~31)) >> 3;
        }

        /// <summary>
        /// Reads uncompressed 4-bit rows, two pixels per byte, through one buffer that is reused
        /// for every row.
        /// </summary>
        private void Bpp4Reading(ImGearRasterPage Page, EndianStream stream, NcrPageHeader Header)
        {
            int Width = 0;
            // An odd width needs one extra byte for the final half-filled byte. For example, width
            // 5 gives 5 >> 1 = 2 plus 1 = 3 bytes; width 6 gives 3 bytes.
            if ((Page.DIB.Width & 1) != 0)
            {
                Width = (Page.DIB.Width >> 1) + 1;
            }
            else
            {
                Width = Page.DIB.Width >> 1;
            }
            byte[] Buffer = new byte[Width];
            for (int Row = 0; Row < Page.DIB.Height; Row++)
            {
                ImGearArrayRef RowRef = Page.DIB.GetRaster(Row);
                stream.Read(Buffer, 0, Width);
                if (Header.ncrh.PMI == 0)
                {
                    byte[] SafeArray = (byte[])RowRef.Content;
                    for (int i = 0; i < Width; i++)
                    {
                        SafeArray[RowRef.Offset + i] ^= 0xFF;
                    }
                }
                // Expands the packed row into the DIB row at RowRef.Offset, with the pixel count
                // bounded by the DIB width, not by the byte count.
                UnpackNibbles(Buffer, 0, (byte[])RowRef.Content, RowRef.Offset, Page.DIB.Width);
            }
        }

        /// <summary>
        /// Reads uncompressed 8-bit rows, one byte per pixel, directly into each raster row with no
        /// intermediate buffer.
        /// </summary>
        private void Bpp8Reading(ImGearRasterPage Page, EndianStream stream, NcrPageHeader Header)
        {
            int Width = Page.DIB.Width;
            for (int Row = 0; Row < Page.DIB.Height; Row++)
            {
                ImGearArrayRef RowRef = Page.DIB.GetRaster(Row);
                stream.Read((byte[])RowRef.Content, RowRef.Offset, Width);
                // With PMI 0, the bytes just read are inverted in place inside the raster row.
                if (Header.ncrh.PMI == 0)
                {
                    byte[] SafeArray = (byte[])RowRef.Content;
                    for (int i = 0; i < Width; i++)
                    {
                        SafeArray[RowRef.Offset + i] ^= 0xFF;
                    }
                }
            }
        }

        /// <summary>
        /// Reads uncompressed 24-bit rows, three bytes per pixel, straight into the raster. For
        /// example, width 100 reads 300 bytes per row.
        /// </summary>
        private void Bpp24Reading(ImGearRasterPage Page, EndianStream stream, NcrPageHeader Header)
        {
            int Width = (3 * Page.DIB.Width);
            for (int Row = 0; Row < Page.DIB.Height; Row++)
            {
                ImGearArrayRef RowRef = Page.DIB.GetRaster(Row);
                stream.Read((byte[])RowRef.Content, RowRef.Offset, Width);
                // With PMI 0, all three channel bytes of every pixel are inverted, not just one.
                if (Header.ncrh.PMI == 0)
                {
                    byte[] SafeArray = (byte[])RowRef.Content;
                    for (int i = 0; i < Width; i++)
                    {
                        SafeArray[RowRef.Offset + i] ^= 0xFF;
                    }
                }
            }
        }

        /// <summary>
        /// Picks the row reader that matches the page's bit depth and runs it once for the whole
        /// image. Bit depths other than 1, 4, 8 and 24 raise INVALID_BITCOUNT_FOR_FORMAT with the
        /// depth attached.
        /// </summary>
        private void RawReading(ImGearRasterPage Page, EndianStream stream, NcrPageHeader Header)
        {
            RowDecoderDelegate Reading = null;
            switch (Page.DIB.BitDepth)
            {
                case 1:
                    {
                        Reading = new RowDecoderDelegate(Bpp1Reading);
                        break;
                    }

                case 4:
                    {
                        Reading = new RowDecoderDelegate(Bpp4Reading);
                        break;
                    }

                case 8:
                    {
                        Reading = new RowDecoderDelegate(Bpp8Reading);
                        break;
                    }

                case 24:
                    {
                        Reading = new RowDecoderDelegate(Bpp24Reading);
                        break;
                    }

                default:
                    {
                        ImGearException.ThrowError(ImGearErrorCodes.INVALID_BITCOUNT_FOR_FORMAT, "Invalid bpp.", (int)ImGearErrorSource.NCRCodec, Page.DIB.BitDepth); break;
                    }
            }
            // Reading stays null only after the default branch, and this check skips the call in
            // that case.
            if (Reading != null)
            {
                Reading(Page, stream, Header);
            }
        }

        /// <summary>
        /// Decodes the page's pixels according to the header's DataFormat, then applies the
        /// header's orientation to the page. The orientation is set only after a supported format
        /// has been decoded.
        /// </summary>
        public override void DecodePixels(ImGearRasterPage page, EndianStream stream, FormatInfoBase header)
        {
            NcrPageHeader NCRHdr = (NcrPageHeader)header;
            var DIB = page.DIB;
            // Only Raw and G4 produce pixels. Pak, Afex, Lzw, Huffbyte, RnL and DCT raise
            // INVALID_TYPE, and unknown values raise INVALID_HEADER_FOR_FORMAT, each with the
            // format value attached.
            switch (NCRHdr.ncrh.DataFormat)
            {
                case (int)NCRDataFormat.Raw:
                    {
                        RawReading(page, stream, NCRHdr);
                        break;
                    }

                case (int)NCRDataFormat.Pak:
                    {
                        ImGearException.ThrowError(ImGearErrorCodes.INVALID_TYPE, "This data format is not supported.", (int)ImGearErrorSource.NCRCodec, (int)NCRHdr.ncrh.DataFormat);
                        break;
                    }

                case (int)NCRDataFormat.Afex:
                    {
                        ImGearException.ThrowError(ImGearErrorCodes.INVALID_TYPE, "This data format is not supported.", (int)ImGearErrorSource.NCRCodec, (int)NCRHdr.ncrh.DataFormat);
                        break;
                    }

                case (int)NCRDataFormat.G4:
                    {
                        // A FillOrder other than 1 asks the decoder for reversed bit order, and
                        // PMI 0 asks it for inverted output, matching the XOR used on raw rows.
                        bool ReverseOrder = (NCRHdr.ncrh.FillOrder != 1);
                        bool isRev = (NCRHdr.ncrh.PMI == 0);
                        FaxDecoder g4 = new FaxDecoder(ReverseOrder, isRev);
                        // Decodes RealHeight rows into the page DIB; CreatePage also takes the
                        // page height from RealHeight.
                        g4.DecodeG4(stream, 0, DIB, (int)NCRHdr.ncrh.RealHeight, 0);
                        break;
                    }

                case (int)NCRDataFormat.Lzw:
                    {
                        ImGearException.ThrowError(ImGearErrorCodes.INVALID_TYPE, "This data format is not supported.", (int)ImGearErrorSource.NCRCodec, (int)NCRHdr.ncrh.DataFormat);
                        break;
                    }

                case (int)NCRDataFormat.Huffbyte:
                    {
                        ImGearException.ThrowError(ImGearErrorCodes.INVALID_TYPE, "This data format is not supported.", (int)ImGearErrorSource.NCRCodec, (int)NCRHdr.ncrh.DataFormat);
                        break;
                    }

                case (int)NCRDataFormat.RnL:
                    {
                        ImGearException.ThrowError(ImGearErrorCodes.INVALID_TYPE, "This data format is not supported.", (int)ImGearErrorSource.NCRCodec, (int)NCRHdr.ncrh.DataFormat);
                        break;
                    }

                case (int)NCRDataFormat.DCT:
                    {
                        ImGearException.ThrowError(ImGearErrorCodes.INVALID_TYPE, "This data format is not supported.", (int)ImGearErrorSource.NCRCodec, (int)NCRHdr.ncrh.DataFormat);
                        break;
                    }

                default:
                    {
                        ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Invalid compression.", (int)ImGearErrorSource.NCRCodec, (int)NCRHdr.ncrh.DataFormat);
                        break;
                    }
            }
            // Orient values 2 to 4 and 6 to 8 map pairwise onto three orientation modes. For
            // example, 2 and 6 both become TOP_RIGHT, so SavePage writes 6 back as 2.
            switch (NCRHdr.ncrh.Orient)
            {
                case 2:
                case 6:
                    page.Orientation = new ImGearOrientation(ImGearOrientationModes.TOP_RIGHT);
                    break;

                case 3:
                case 7:
                    page.Orientation = new ImGearOrientation(ImGearOrientationModes.BOTTOM_LEFT);
                    break;

                case 4:
                case 8:
                    page.Orientation = new ImGearOrientation(ImGearOrientationModes.RIGHT_TOP);
                    break;

                // Any other value, including 1, leaves the page orientation as it was.
                default:
                    break;
            }
        }

        /// <summary>
        /// Reads the header fields at fixed offsets from the entry position in little-endian order,
        /// and optionally mirrors them into a metadata tree.
        /// </summary>
        public override FormatInfoBase DecodeHeader(EndianStream stream, int pageNum, bool readMetaData, Codecs.FormatOptions frmtOptions)
        {
            stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
            NcrPageHeader NCRHdr = new NcrPageHeader();
            // Read only from NCRHeader in AFEX structure.
            stream.Seek(76, IGSeekOrigin.CURRENT);
            // The seek before this read places DataEndian 76 bytes past the entry position.
            // Seeking back 58 from the resulting 78 lands 20 bytes past the entry position, where
            // DataFormat starts.
            NCRHdr.ncrh.DataEndian = stream.ReadInt16();
            stream.Seek(-58, IGSeekOrigin.CURRENT);
            // From here the fields are read in sequence with fixed widths: six 2-byte values, 16
            // and 8 raw bytes, two 8-byte doubles, then 2-byte values. The order must match the
            // layout SavePage writes.
            NCRHdr.ncrh.DataFormat = (ushort)stream.ReadInt16();
            NCRHdr.ncrh.Options = stream.ReadInt16();
            NCRHdr.ncrh.Encryption = stream.ReadInt16();
            NCRHdr.ncrh.Authentication = stream.ReadInt16();
            NCRHdr.ncrh.AuthMID = stream.ReadBytes(16);
            NCRHdr.ncrh.AuthDate = stream.ReadBytes(8);
            NCRHdr.ncrh.AuthMAC = stream.ReadDouble();
            NCRHdr.ncrh.DataSize = stream.ReadDouble();
            NCRHdr.ncrh.RealBpp = stream.ReadInt16();
            NCRHdr.ncrh.StoreBpp = stream.ReadInt16();
            NCRHdr.ncrh.RealWidth = (ushort)stream.ReadInt16();
            NCRHdr.ncrh.StoreWidth = (ushort)stream.ReadInt16();
            NCRHdr.ncrh.RealHeight = (ushort)stream.ReadInt16();
            NCRHdr.ncrh.StoreHeight = (ushort)stream.ReadInt16();
            NCRHdr.ncrh.Orient = stream.ReadInt16();
            NCRHdr.ncrh.PMI = stream.ReadInt16();
            // Two bytes between PMI and FillOrder are skipped and not stored.
            stream.Seek(2, IGSeekOrigin.CURRENT);
            NCRHdr.ncrh.FillOrder = stream.ReadInt16();
            NCRHdr.ncrh.Granularity = stream.ReadInt16();
            NCRHdr.ncrh.MinPixValue = (ushort)stream.ReadInt16();
            NCRHdr.ncrh.MaxPixValue = (ushort)stream.ReadInt16();
            NCRHdr.ncrh.xRes = (ushort)stream.ReadInt16();
            NCRHdr.ncrh.yRes = (ushort)stream.ReadInt16();
            NCRHdr.ncrh.resUnit = stream.ReadInt16();
            NCRHdr.ncrh.Error = stream.ReadInt16();
            // The maximum-bits lookup is derived from StoreBpp alone; RealBpp does not affect it.
            NCRHdr.SetMaxBppLut(ColorTableFactory.StoreBppToMaxBpp((int)NCRHdr.ncrh.StoreBpp));
            // Metadata is built only on request. AuthMID and AuthDate are not added, and every
            // other field is stored as UINT32 except AuthMAC and DataSize, which are stored as
            // DOUBLE.
            if (readMetaData)
            {
                NCRHdr.Metadata = new ImGearMetadataTree(ImGearMetadataFormats.ImGearNCR, (int)ImGearErrorSource.NCRCodec);
                NCRHdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearNCR, (int)NCRMetadataProps.DataFormat, NCRHdr.ncrh.DataFormat, ImGearNativeDataTypes.UINT32, false));
                NCRHdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearNCR, (int)NCRMetadataProps.Options, NCRHdr.ncrh.Options, ImGearNativeDataTypes.UINT32, false));
                NCRHdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearNCR, (int)NCRMetadataProps.Encryption, NCRHdr.ncrh.Encryption, ImGearNativeDataTypes.UINT32, false));
                NCRHdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearNCR, (int)NCRMetadataProps.Authentication, NCRHdr.ncrh.Authentication, ImGearNativeDataTypes.UINT32, false));
                NCRHdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearNCR, (int)NCRMetadataProps.AuthMAC, NCRHdr.ncrh.AuthMAC, ImGearNativeDataTypes.DOUBLE, false));
                NCRHdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearNCR, (int)NCRMetadataProps.DataSize, NCRHdr.ncrh.DataSize, ImGearNativeDataTypes.DOUBLE, false));
                NCRHdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearNCR, (int)NCRMetadataProps.RealBpp, NCRHdr.ncrh.RealBpp, ImGearNativeDataTypes.UINT32, false));
                NCRHdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearNCR, (int)NCRMetadataProps.StoreBpp, NCRHdr.ncrh.StoreBpp, ImGearNativeDataTypes.UINT32, false));
                NCRHdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearNCR, (int)NCRMetadataProps.RealWidth, NCRHdr.ncrh.RealWidth, ImGearNativeDataTypes.UINT32, false));
                NCRHdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearNCR, (int)NCRMetadataProps.StoreWidth, NCRHdr.ncrh.StoreWidth, ImGearNativeDataTypes.UINT32, false));
                NCRHdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearNCR, (int)NCRMetadataProps.RealHeight, NCRHdr.ncrh.RealHeight, ImGearNativeDataTypes.UINT32, false));
                NCRHdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearNCR, (int)NCRMetadataProps.StoreHeight, NCRHdr.ncrh.StoreHeight, ImGearNativeDataTypes.UINT32, false));
                NCRHdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearNCR, (int)NCRMetadataProps.Orient, NCRHdr.ncrh.Orient, ImGearNativeDataTypes.UINT32, false));
                NCRHdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearNCR, (int)NCRMetadataProps.PMI, NCRHdr.ncrh.PMI, ImGearNativeDataTypes.UINT32, false));
                NCRHdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearNCR, (int)NCRMetadataProps.DataEndian, NCRHdr.ncrh.DataEndian, ImGearNativeDataTypes.UINT32, false));
                NCRHdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearNCR, (int)NCRMetadataProps.FillOrder, NCRHdr.ncrh.FillOrder, ImGearNativeDataTypes.UINT32, false));
                NCRHdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearNCR, (int)NCRMetadataProps.Granularity, NCRHdr.ncrh.Granularity, ImGearNativeDataTypes.UINT32, false));
                NCRHdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearNCR, (int)NCRMetadataProps.MinPixValue, NCRHdr.ncrh.MinPixValue, ImGearNativeDataTypes.UINT32, false));
                NCRHdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearNCR, (int)NCRMetadataProps.MaxPixValue, NCRHdr.ncrh.MaxPixValue, ImGearNativeDataTypes.UINT32, false));
                NCRHdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearNCR, (int)NCRMetadataProps.xRes, NCRHdr.ncrh.xRes, ImGearNativeDataTypes.UINT32, false));
                NCRHdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearNCR, (int)NCRMetadataProps.yRes, NCRHdr.ncrh.yRes, ImGearNativeDataTypes.UINT32, false));
                NCRHdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearNCR, (int)NCRMetadataProps.ResUnit, NCRHdr.ncrh.resUnit, ImGearNativeDataTypes.UINT32, false));
                NCRHdr.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearNCR, (int)NCRMetadataProps.Error, NCRHdr.ncrh.Error, ImGearNativeDataTypes.UINT32, false));
            }
            return NCRHdr;
        }

        /// <summary>
        /// Converts the page for saving by passing RasterConversion.PrepareForSave a list that
        /// holds one pixel format, Indexed 1-bit, together with the caller's save options.
        /// </summary>
        public override ConversionResult PrepareSavingParams(ImGearRasterPage page, Codecs.FormatOptions frmtOptions, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
        {
            ArrayList LutsForbidden = new ArrayList();
            LutsForbidden.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 1, 0, null));
            ConversionResult savingParams = RasterConversion.PrepareForSave(page, LutsForbidden, saveOptions, allocateBuffers);
            // When buffers were allocated, the converted result must carry a palette, because
            // SavePage derives PMI from palette entry 0. If it has none, VALUES_ARE_INCOMPATIBLE
            // is raised.
            if (allocateBuffers && savingParams != null && savingParams.ColorSpaceAttribs.Palette == null)
            {
                ImGearException.ThrowError(ImGearErrorCodes.VALUES_ARE_INCOMPATIBLE, "Palette required for Indexed colorspace.");
            }

            return savingParams;
        }

        /// <summary>
        /// Matches the format only on four fixed signature bytes at the current position.
        /// </summary>
        public override bool CanBeDetected(EndianStream stream)
        {
            // Check stream length.
            if (!stream.CheckLength(4))
            {
                return false;
            }

            // Try to detect NCR format.
            byte[] Buffer = stream.ReadBytes(4);
            // All four bytes must match exactly; anything else returns false.
            return (Buffer[0] == 0x6E && Buffer[1] == 0x6E && Buffer[2] == 0x0A && Buffer[3] == 0x00);
        }

        /// <summary>
        /// Returns a new NcrSaveOptions on each call, so callers never share an options instance.
        /// </summary>
        public override Codecs.FormatOptions GetOptions()
        {
            Codecs.FormatOptions opt = new NcrSaveOptions();
            return opt;
        }

        /// <summary>
        /// Builds an empty page from the header: RealWidth by RealHeight, StoreBpp as the single
        /// bit-depth entry, and no colour space.
        /// </summary>
        public override ImGearRasterPage CreatePage(FormatInfoBase header)
        {
            NcrPageHeader NCRHdr = (NcrPageHeader)header;
            // The page takes its width from RealWidth, so the raw row readers compute their byte
            // counts from RealWidth, not StoreWidth.
            int[] Info = { NCRHdr.ncrh.StoreBpp };
            ImGearRasterPage page = new ImGearRasterPage(NCRHdr.ncrh.RealWidth, NCRHdr.ncrh.RealHeight, new ImGearColorSpace(ImGearColorSpaceIDs.NONE), Info, false);
            ImGearResolution resDef = new ImGearResolution(ImGearResolutionUnits.INCHES);
            resDef.XNumerator = NCRHdr.ncrh.xRes;
            resDef.YNumerator = NCRHdr.ncrh.yRes;
            // Denominators of 1 make the header values whole dots per inch. For example, xRes 300
            // gives a resolution of 300/1.
            resDef.XDenominator = resDef.YDenominator = 1;
            page.DIB.ImageResolution = resDef;
            // The header's metadata tree becomes the page's metadata child as is.
            page.Metadata.Child = NCRHdr.Metadata;
            return page;
        }

        /// <summary>
        /// Writes the header for a 1-bit G4 page: 20 leading bytes, then the header fields in the
        /// same order and widths DecodeHeader reads.
        /// </summary>
        private void SavePage(ImGearRasterPage page, EndianStream stream, NcrSaveOptions ncropt, ConversionResult savingParams, ImGearCompressions compression)
        {
            // AUTO is turned into CCITT_G4 before the check below, so only an explicit non-G4
            // choice is rejected.
            if (compression == ImGearCompressions.AUTO)
            {
                compression = ImGearCompressions.CCITT_G4;    // Use G4 by default
            }

            // default NCR header
            uint HTOP = 0xA6E6E;
            // These five 4-byte writes fill the first 20 bytes, so DataFormat lands 20 bytes in,
            // where DecodeHeader reads it after its seeks.
            stream.WriteUInt32(HTOP);
            HTOP = (uint)0x5E;
            stream.WriteUInt32(HTOP);
            HTOP = (uint)0x1A2E;
            stream.WriteUInt32(HTOP);
            HTOP = (uint)0x10001;
            stream.WriteUInt32(HTOP);
            HTOP = (uint)0x4A;
            stream.WriteUInt32(HTOP);
            // Choose between NCR data formats
            if (compression != ImGearCompressions.CCITT_G4)
            {
                // Any compression other than G4 raises INVALID_HEADER_FOR_FORMAT, but only after
                // the 20 leading bytes are already in the stream.
                ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Invalid compression.", (int)ImGearErrorSource.NCRCodec, (int)compression);
            }

            NCRHEADER headerInfo = new NCRHEADER();
            // Write only from NCRHeader in AFEX structure.
            headerInfo.DataFormat = (ushort)compression;
            // Options, encryption and authentication are written as zero, and AuthMID and AuthDate
            // as zero-filled arrays of 16 and 8 bytes.
            headerInfo.Options = 0x0000;
            headerInfo.Encryption = 0x0000;
            headerInfo.Authentication = 0x0000;
            headerInfo.AuthMID = new byte[16];
            headerInfo.AuthDate = new byte[8];
            headerInfo.AuthMAC = 0.0d;
            // Real and stored bit depths are fixed at 1 and the pixel range at 0 to 1, so the
            // header always describes a bilevel image.
            headerInfo.RealBpp = 0x0001;
            headerInfo.StoreBpp = 0x0001;
            headerInfo.RealWidth = (ushort)page.DIB.Width;
            headerInfo.StoreWidth = (ushort)page.DIB.Width;
            // Sizes are cast to ushort, which keeps only the low 16 bits of the width or height.
            headerInfo.RealHeight = (ushort)page.DIB.Height;
            headerInfo.StoreHeight = (ushort)page.DIB.Height;
            // This is the reverse of the mapping in DecodePixels, using the lower code of each
            // pair. Orientations outside the three named modes are written as 1.
            switch (page.Orientation.Value)
            {
                case ImGearOrientationModes.TOP_RIGHT:
                    headerInfo.Orient = 2;
                    break;
                case ImGearOrientationModes.BOTTOM_LEFT:
                    headerInfo.Orient = 3;
                    break;
                case ImGearOrientationModes.RIGHT_TOP:
                    headerInfo.Orient = 4;
                    break;
                default:
                    headerInfo.Orient = 1;
                    break;
            }
            // PMI is 0 when palette entry 0 has a non-zero red component and 1 otherwise. On
            // reading, PMI 0 triggers inversion.
            headerInfo.PMI = (short)(page.DIB.Palette[0].Red != 0 ? 0 : 1);
            headerInfo.DataEndian = 0;
            headerInfo.FillOrder = 1;
            headerInfo.Granularity = 1;
            headerInfo.MinPixValue = 0;
            headerInfo.MaxPixValue = 1;
            // Resolution is converted to inches and written as the integer quotient, truncated.
            // For example, 600/2 writes 300 and 301/2 writes 150.
            ImGearResolution IDRes = (ImGearResolution)page.DIB.ImageResolution;
            IDRes.ConvertUnits(ImGearResolutionUnits.INCHES);
            headerInfo.xRes = (ushort)(IDRes.XNumerator / IDRes.XDenominator);
            headerInfo.yRes = (ushort)(IDRes.YNumerator / IDRes.YDenominator);
            // resUnit 2 is written to go with the inch values computed above.
            headerInfo.resUnit = 2;
            // Writing NCR header
            stream.WriteUInt16(headerInfo.DataFormat);
            stream.WriteInt16(headerInfo.Options);
            stream.WriteInt16(headerInfo.Encryption);
            stream.WriteInt16(headerInfo.Authentication);
            stream.WriteBytes(headerInfo.AuthMID);
            stream.WriteBytes(headerInfo.AuthDate);
            stream.WriteDouble(headerInfo.AuthMAC);
            // Skips DataSize (a double, as DecodeHeader reads it); it is never written.
            stream.Seek(8, IGSeekOrigin.CURRENT);
            stream.WriteInt16(headerInfo.RealBpp);
            stream.WriteInt16(headerInfo.StoreBpp);
            stream.WriteUInt16(headerInfo.RealWidth);
            stream.WriteUInt16(headerInfo.StoreWidth);
            stream.WriteUInt16(headerInfo.RealHeight);
            stream.WriteUInt16(headerInfo.StoreHeight);
            stream.WriteInt16(headerInfo.Orient);
            stream.WriteInt16(headerInfo.PMI);
            stream.WriteInt16(headerInfo.DataEndian);
            stream.WriteInt16(headerInfo.FillOrder);
            stream.WriteInt16(headerInfo.Granularity);
            stream.WriteUInt16(headerInfo.MinPixValue);
            stream.WriteUInt16(headerInfo.MaxPixValue);
            stream.WriteUInt16(headerInfo.xRes);
            stream.WriteUInt16(headerInfo.yRes);
            stream.WriteInt16(headerInfo.resUnit);
            stream.WriteInt16(headerInfo.Error);
        }

        public partial class NcrPageHeader : FormatInfoBase
        {
            /// <summary>
            /// Maps the header's DataFormat to the common compression enum, using the same format
            /// values DecodePixels switches on.
            /// </summary>
            public override ImGearCompressions CommonCompression
            {
                get
                {
                    ImGearCompressions Result = ImGearCompressions.AUTO;
                    switch (ncrh.DataFormat)
                    {
                        case (int)NCRDataFormat.Raw:
                            Result = ImGearCompressions.NONE; break;
                        case (int)NCRDataFormat.Pak:
                            Result = ImGearCompressions.PACKED_BITS; break;
                        case (int)NCRDataFormat.Afex:
                            Result = ImGearCompressions.AFEX; break;
                        case (int)NCRDataFormat.G4:
                            Result = ImGearCompressions.CCITT_G4; break;
                        case (int)NCRDataFormat.DCT:
                            Result = ImGearCompressions.JPEG; break;
                        case (int)NCRDataFormat.Lzw:
                            Result = ImGearCompressions.LZW; break;
                        // Huffbyte and RnL both report RLE, so the two cannot be told apart
                        // through this property.
                        case (int)NCRDataFormat.Huffbyte:
                            Result = ImGearCompressions.RLE; break;
                        case (int)NCRDataFormat.RnL:
                            Result = ImGearCompressions.RLE; break;
                        // Unknown format values report NONE, the same as Raw, although
                        // DecodePixels rejects them.
                        default:
                            Result = ImGearCompressions.NONE; break;
                    }
                    return Result;
                }
            }
            public NcrPageHeader()
            {
            }
        }

        /// <summary>
        /// Carries no settings of its own; GetOptions returns it as the options object for this
        /// format.
        /// </summary>
        public class NcrSaveOptions : Codecs.FormatOptions
        {
            public NcrSaveOptions()
            {
            }
        }

    }
}
