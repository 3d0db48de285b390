/*
 * Reads MO:DCA files that carry IOCA images, and prepares pages to be saved as 1-bit indexed
 * images. Every routine walks the file as a chain of fields: an 8-byte prefix holds a 2-byte
 * big-endian length that counts the prefix itself, then a 4-byte marker, then 2 bytes that are
 * skipped. Detection checks a few leading bytes and then scans for an image field, while page
 * counting and the document header count begin-image fields. DecodeHeader walks to the requested
 * page's image data and reads size and resolution from the descriptor field. It then hands the
 * stream to the IOCA parser, and DecodePixels must run next on that same stream, because it
 * resumes from where that parse stopped.
 */
using App.Metadata;
using Codecs;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageFormats
{
    internal partial class ModcaRasterFormat : RasterFormatBase
    {
        public partial class ModcaPageHeader : FormatInfoBase
        {
            public ModcaPageHeader()
            {
                // BitOrder starts at 0, so the G3 and MMR branches of DecodePixels build the fax
                // decoder with false unless a later step sets it to 1.
                this.fh.BitOrder = 0;
            }

            /// <summary>
            /// Reads through IOCAHeader, which is only assigned in DecodeHeader from the IOCA
            /// parser, so this is meaningful only after that call.
            /// </summary>
            public override ImGearCompressions CommonCompression => this.IOCAHeader.CommonCompression;
        }

        /// <summary>
        /// Holds one int offset per begin-image field, taken from a full scan of the file.
        /// </summary>
        public class ModcaDocumentHeader : PageCollectionBase
        {
            /// <summary>
            /// Rewinds, scans every field and records the body start of each begin-image field. For
            /// example, a begin-image prefix at offset 100 records 108. The scan ends on a length
            /// below 8 or on EndOfStreamException, and any other exception propagates. The stream
            /// is rewound to 0 afterwards.
            /// </summary>
            public void Read(EndianStream stream)
            {
                System.Collections.ArrayList arrayList = new System.Collections.ArrayList();
                stream.Seek(0L, IGSeekOrigin.BEGIN);
                stream.ByteOrder = IGByteOrder.BIG_ENDIAN;
                ModcaPageHeader pageHeader = new ModcaPageHeader();
                MODCAMarkers marker;
                ushort segmentLength;
                try
                {
                    while (true)
                    {
                        segmentLength = (ushort)stream.ReadInt16();
                        marker = (MODCAMarkers)stream.ReadInt32();
                        stream.ReadInt16();
                        // A length below 8 cannot cover its own prefix, and seeking by a negative
                        // amount would move backwards, so the scan treats it as the end (zero
                        // padding gives 0 here).
                        if (segmentLength < 8)
                        {
                            break;
                        }
                        if (marker == MODCAMarkers.BEGIN_IMAGE_BIM)
                        {
                            // Position is just past the 8-byte prefix at this point. It is
                            // narrowed to int, so the offsets assume files under 2 GB.
                            arrayList.Add((int)stream.Position);
                            stream.Seek(segmentLength - 8, IGSeekOrigin.CURRENT);
                        }
                        else
                        {
                            stream.Seek(segmentLength - 8, IGSeekOrigin.CURRENT);
                        }
                    }
                }
                catch (System.IO.EndOfStreamException)
                {
                }
                // Copies the boxed ints into a plain array. With no begin-image fields the array
                // is empty, not null.
                this.pageOffsets = new int[arrayList.Count];
                for (int i = 0; i < arrayList.Count; i++)
                {
                    this.pageOffsets[i] = (int)arrayList[i];
                }
                // Rewinds so that the next reader starts at offset 0 regardless of where the scan
                // stopped.
                stream.Seek(0L, IGSeekOrigin.BEGIN);
            }

            /// <summary>
            /// Creates an empty metadata tree for the document. Per-page leaves are added only by
            /// DecodeHeader.
            /// </summary>
            public void GetMetadata()
            {
                base.Metadata = new ImGearMetadataTree(ImGearMetadataFormats.ImGearMODCA, 6);
            }
        }

        public class ModcaFormatOptions : Codecs.FormatOptions
        {
        }

        public ModcaRasterFormat()
        {
            this.RegisterFormat();
        }

        /// <summary>
        /// Counts begin-image fields from the stream's current position, because there is no rewind
        /// first. The catch swallows every exception, so a truncated or malformed file returns the
        /// count found so far rather than throwing.
        /// </summary>
        public override int GetPageCount(EndianStream stream, Codecs.FormatOptions frmtOptions)
        {
            int pageCount = 0;
            stream.ByteOrder = IGByteOrder.BIG_ENDIAN;
            ModcaPageHeader header = new ModcaPageHeader();
            try
            {
                while (true)
                {
                    ushort segmentLength = (ushort)stream.ReadInt16();
                    MODCAMarkers marker = (MODCAMarkers)stream.ReadInt32();
                    stream.ReadInt16();
                    if (segmentLength < 8)
                    {
                        break;
                    }
                    switch (marker)
                    {
                        case MODCAMarkers.BEGIN_IMAGE_BIM:
                            pageCount++;
                            stream.Seek(segmentLength - 8, IGSeekOrigin.CURRENT);
                            break;
                        default:
                            stream.Seek(segmentLength - 8, IGSeekOrigin.CURRENT);
                            break;
                    }
                }
            }
            catch (System.Exception)
            {
            }
            return pageCount;
        }

        /// <summary>
        /// Expects the stream to stand where DecodeHeader left it, just after the IOCA header
        /// parse. It fills the page's DIB using a fax decoder chosen by the IOCA compression type.
        /// </summary>
        public override void DecodePixels(ImGearRasterPage page, EndianStream stream, FormatInfoBase header)
        {
            ModcaPageHeader obj = (ModcaPageHeader)header;
            _ = ((ImGearPage)page).DIB;
            // Code 128 maps to 1-D G3, 129 to 2-D G3, 130 to G4 and 1 to MMR. Every other value
            // throws.
            switch (obj.IOCAHeader.fh.CompressionType)
            {
                case 128:
                {
                    FaxDecoder decoder = new FaxDecoder(obj.fh.BitOrder == 1, false);
                    // Backs up 4 bytes from the end of the IOCA header parse and wraps the base
                    // stream from there. The wrapper gets 65535 and the remaining byte count of
                    // the first image-data field, as worked out in DecodeHeader.
                    stream.Seek(-4L, IGSeekOrigin.CURRENT);
                    ModcaIocaStream segmentStream = new ModcaIocaStream(stream.BaseIO, stream.Position, false, 65535, obj.fh.FirstMODCASegmentSize);
                    // Decodes Height rows into the DIB. The trailing false flags are passed as
                    // they stand.
                    decoder.DecodeG31d(segmentStream, 0, ((ImGearPage)page).DIB, (int)obj.fh.Height, 0, false, false, false);
                    break;
                }
                case 129:
                {
                    FaxDecoder decoder = new FaxDecoder(obj.fh.BitOrder == 1, false);
                    stream.Seek(-4L, IGSeekOrigin.CURRENT);
                    ModcaIocaStream segmentStream = new ModcaIocaStream(stream.BaseIO, stream.Position, false, 65535, obj.fh.FirstMODCASegmentSize);
                    decoder.DecodeG32d(segmentStream, 0, ((ImGearPage)page).DIB, (int)obj.fh.Height, 0);
                    break;
                }
                case 130:
                {
                    // Unlike the other fax branches, G4 takes its bit-order flag from the IOCA
                    // FillOrder: any value other than 1 gives true.
                    bool flag = ((obj.IOCAHeader.fh.FillOrder != 1) ? true : false);
                    FaxDecoder decoder = new FaxDecoder(flag, false);
                    stream.Seek(-4L, IGSeekOrigin.CURRENT);
                    ModcaIocaStream segmentStream = new ModcaIocaStream(stream.BaseIO, stream.Position, false, 65535, obj.fh.FirstMODCASegmentSize);
                    decoder.DecodeG4(segmentStream, 0, ((ImGearPage)page).DIB, (int)obj.fh.Height, 0);
                    break;
                }
                case 131:
                    // Listed but unsupported types raise INVALID_HEADER_FOR_FORMAT with a message
                    // naming the scheme.
                    ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "JPEG compression is not supported for IOCA and MO:DCA files.");
                    break;
                case 1:
                {
                    FaxDecoder decoder = new FaxDecoder(obj.fh.BitOrder == 1, false);
                    stream.Seek(-4L, IGSeekOrigin.CURRENT);
                    ModcaIocaStream segmentStream = new ModcaIocaStream(stream.BaseIO, stream.Position, false, 65535, obj.fh.FirstMODCASegmentSize);
                    decoder.DecodeG4MMR(segmentStream, 0, ((ImGearPage)page).DIB, (int)obj.fh.Height, 0);
                    break;
                }
                case 3:
                    ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "This compression is not supported for IOCA and MO:DCA files.");
                    break;
                case 6:
                    ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Run Length compression is not supported for IOCA and MO:DCA files.");
                    break;
                case 8:
                    ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "ABIC (bilevel Q-coder) compression is not supported for IOCA and MO:DCA files.");
                    break;
                case 10:
                    ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "ABIC Grey compression is not supported for IOCA and MO:DCA files.");
                    break;
                case 11:
                    ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Color Compression for OS/2 is not supported for IOCA and MO:DCA files.");
                    break;
                default:
                    // Catches every code not listed above, whatever the code stands for.
                    ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "ABIC compression is  not supported for IOCA and MO:DCA files.");
                    break;
            }
        }

        /// <summary>
        /// Rewinds and returns true at the first begin-image or image-data field, leaving the
        /// stream just past that field's prefix. It returns false on a length below 8, at end of
        /// data, or on any exception.
        /// </summary>
        internal bool IsModcaFile(EndianStream stream)
        {
            stream.Seek(0L, IGSeekOrigin.BEGIN);
            stream.ByteOrder = IGByteOrder.BIG_ENDIAN;
            ModcaPageHeader header = new ModcaPageHeader();
            try
            {
                while (true)
                {
                    ushort segmentLength = (ushort)stream.ReadInt16();
                    MODCAMarkers marker = (MODCAMarkers)stream.ReadInt32();
                    stream.ReadInt16();
                    if (segmentLength < 8)
                    {
                        return false;
                    }
                    switch (marker)
                    {
                        case MODCAMarkers.BEGIN_IMAGE_BIM:
                        case MODCAMarkers.IMAGE_PICTURE_DATA_IPD:
                            return true;
                        default:
                            stream.Seek(segmentLength - 8, IGSeekOrigin.CURRENT);
                            break;
                    }
                }
            }
            catch (System.Exception)
            {
            }
            return false;
        }

        /// <summary>
        /// Read rewinds both before and after its scan, so the stream is back at 0 when this
        /// returns. readMetaData and the options are not consulted.
        /// </summary>
        public override PageCollectionBase DecodeDocumentHeader(EndianStream stream, bool readMetaData, Codecs.FormatOptions frmtOptions)
        {
            ModcaDocumentHeader documentHeader = new ModcaDocumentHeader();
            documentHeader.Read(stream);
            documentHeader.GetMetadata();
            return documentHeader;
        }

        /// <summary>
        /// Maps 0 to INCHES and 1 to METERS. Any other byte yields the enum's default value.
        /// </summary>
        private ImGearResolutionUnits ToResolutionUnits(byte unitBase)
        {
            byte b = unitBase;
            if (b != 0)
            {
                if (b != 1)
                {
                    return default(ImGearResolutionUnits);
                }
                return ImGearResolutionUnits.METERS;
            }
            return ImGearResolutionUnits.INCHES;
        }

        /// <summary>
        /// pageNum is zero-based. pageIndex starts at -1 so that the first begin-image field makes
        /// it 0. For example, with pageNum 1 the image data under the first begin-image field is
        /// skipped, and the first image-data field after the second begin-image field is taken.
        /// With pageNum 0, the first image-data field is taken even if no begin-image field came
        /// before it.
        /// </summary>
        public override FormatInfoBase DecodeHeader(EndianStream stream, int pageNum, bool readMetaData, Codecs.FormatOptions frmtOptions)
        {
            int pageIndex = -1;
            stream.ByteOrder = IGByteOrder.BIG_ENDIAN;
            ModcaPageHeader header = new ModcaPageHeader();
            stream.Seek(0L, IGSeekOrigin.BEGIN);
            bool searching = true;
            while (true)
            {
                ushort segmentLength = (ushort)stream.ReadInt16();
                MODCAMarkers marker = (MODCAMarkers)stream.ReadInt32();
                stream.ReadInt16();
                // Unlike the scanners, this walk throws on a short length. With no try block,
                // running off the end propagates the stream's exception.
                if (segmentLength < 8)
                {
                    ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Invalid segment length in MO:DCA file.");
                }
                switch (marker)
                {
                    case MODCAMarkers.BEGIN_IMAGE_BIM:
                        pageIndex++;
                        stream.Seek(segmentLength - 8, IGSeekOrigin.CURRENT);
                        break;
                    case MODCAMarkers.IMAGE_PICTURE_DATA_IPD:
                        if (pageNum == 0)
                        {
                            header.fh.FirstMODCASegmentSize = (ushort)(segmentLength - 8);
                        }
                        // When the image data is found, it records the body size and stops without
                        // skipping, so the stream rests at the body start for the IOCA parser.
                        if (pageNum == 0 || pageNum == pageIndex)
                        {
                            header.fh.FirstMODCASegmentSize = (ushort)(segmentLength - 8);
                            searching = false;
                        }
                        else if (pageIndex < pageNum)
                        {
                            stream.Seek(segmentLength - 8, IGSeekOrigin.CURRENT);
                        }
                        break;
                    case MODCAMarkers.IMAGE_DATA_DESCRIPTOR_IDD:
                        // The descriptor body must hold 9 bytes (1 unit byte plus four 2-byte
                        // values), so 8 + 9 = 17 is the minimum. For a length of 21, the final
                        // seek skips 4 trailing bytes.
                        if (segmentLength < 17)
                        {
                            ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Invalid segment length in MO:DCA file.");
                        }
                        header.fh.SizeUnits = stream.ReadByte();
                        header.fh.XRes = stream.ReadInt16();
                        header.fh.YRes = stream.ReadInt16();
                        header.fh.Width = stream.ReadInt16();
                        header.fh.Height = stream.ReadInt16();
                        // Resolution is stored as a ratio over 1, with units taken from the unit
                        // byte.
                        header.fh.Res.XNumerator = (int)header.fh.XRes;
                        header.fh.Res.XDenominator = 1;
                        header.fh.Res.YNumerator = (int)header.fh.YRes;
                        header.fh.Res.YDenominator = 1;
                        header.fh.Res.Units = this.ToResolutionUnits(header.fh.SizeUnits);
                        stream.Seek(segmentLength - 17, IGSeekOrigin.CURRENT);
                        break;
                    default:
                        stream.Seek(segmentLength - 8, IGSeekOrigin.CURRENT);
                        break;
                }
                if (!searching)
                {
                    break;
                }
            }
            // Width and Height from the descriptor are replaced by the IOCA header's values.
            long position = stream.Position;
            header.IOCAHeader = IocaCodec.ParseHeader(stream);
            header.fh.Width = header.IOCAHeader.fh.Width;
            header.fh.Height = header.IOCAHeader.fh.Height;
            long position2 = stream.Position;
            // Subtracts the bytes the IOCA header parse consumed from the image-data body size.
            // For example, a body of 1000 with a 40-byte header leaves 960. If the result is not
            // positive, the IOCA parser's own segment size is used instead.
            if ((long)header.fh.FirstMODCASegmentSize - (position2 - position) > 0)
            {
                header.fh.FirstMODCASegmentSize = (ushort)((long)header.fh.FirstMODCASegmentSize - (position2 - position));
            }
            else
            {
                header.fh.FirstMODCASegmentSize = header.IOCAHeader.fh.FirstIOCASegmentSize;
            }
            // Builds a two-entry palette, black at index 0 and white at index 1, with reserved
            // bytes set to 0.
            header.Palette = new ImGearRGBQuad[2];
            header.Palette[0].Red = (header.Palette[0].Green = (header.Palette[0].Blue = 0));
            header.Palette[1].Red = (header.Palette[1].Green = (header.Palette[1].Blue = 255));
            header.Palette[0].Reserved = (header.Palette[1].Reserved = 0);
            if (readMetaData)
            {
                // Adds leaves 1001–1009 in this order: width, height, IdeSize, X and Y resolution,
                // bit order, size units, compression type and fill order.
                header.Metadata = new ImGearMetadataTree(ImGearMetadataFormats.ImGearMODCA, 6);
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearMODCA, 1001, header.IOCAHeader.fh.Width, ImGearNativeDataTypes.INT32, false));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearMODCA, 1002, header.IOCAHeader.fh.Height, ImGearNativeDataTypes.INT32, false));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearMODCA, 1003, header.IOCAHeader.fh.IdeSize, ImGearNativeDataTypes.INT32, false));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearMODCA, 1004, header.fh.XRes, ImGearNativeDataTypes.INT32, false));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearMODCA, 1005, header.fh.YRes, ImGearNativeDataTypes.INT32, false));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearMODCA, 1006, header.IOCAHeader.fh.BitOrder, ImGearNativeDataTypes.UINT16, false));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearMODCA, 1007, header.fh.SizeUnits, ImGearNativeDataTypes.UINT16, false));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearMODCA, 1008, header.IOCAHeader.fh.CompressionType, ImGearNativeDataTypes.UINT16, false));
                header.Metadata.Children.Add(new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearMODCA, 1009, header.IOCAHeader.fh.FillOrder, ImGearNativeDataTypes.INT32, false));
            }
            return header;
        }

        /// <summary>
        /// Offers a single target pixel format, 1-bit indexed, and leaves any conversion of the
        /// page and allocation of buffers to RasterConversion.PrepareForSave.
        /// </summary>
        public override ConversionResult PrepareSavingParams(ImGearRasterPage page, Codecs.FormatOptions frmtOptions, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
        {
            System.Collections.ArrayList arrayList = new System.Collections.ArrayList();
            arrayList.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 1, 0, null));
            ConversionResult result = RasterConversion.PrepareForSave(page, arrayList, saveOptions, allocateBuffers);
            return result;
        }

        /// <summary>
        /// Needs at least 5 bytes. It reads them from the current position without seeking, then
        /// compares bytes 2–4 against three accepted triples. Only after a match does IsModcaFile
        /// rewind and scan for an image field, and both checks must pass.
        /// </summary>
        public override bool CanBeDetected(EndianStream stream)
        {
            if (!stream.CheckLength(5L))
            {
                return false;
            }
            byte[] bytes = stream.ReadBytes(5);
            if (((bytes[2] == 211 && bytes[3] == 166 && bytes[4] == 251) || (bytes[2] == 211 && bytes[3] == 168 && bytes[4] == 168) || (bytes[2] == 211 && bytes[3] == 168 && bytes[4] == 223)) && this.IsModcaFile(stream))
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Returns a fresh options object. The class adds nothing to the base options.
        /// </summary>
        public override Codecs.FormatOptions GetOptions()
        {
            ModcaFormatOptions options = new ModcaFormatOptions();
            return options;
        }

        public override ImGearRasterPage CreatePage(FormatInfoBase header)
        {
            ModcaPageHeader obj = (ModcaPageHeader)header;
            // Allocates a 1-bit indexed page sized from the header, then copies the descriptor's
            // resolution and the page metadata into it.
            ImGearRasterPage imGearRasterPage = new ImGearRasterPage((int)obj.fh.Width, (int)obj.fh.Height, new ImGearColorSpace(ImGearColorSpaceIDs.I), new int[1] { 1 }, false);
            ((ImGearPage)imGearRasterPage).DIB.ImageResolution = obj.fh.Res;
            ((ImGearPage)imGearRasterPage).Metadata.Child = header.Metadata;
            // Pixels are not decoded here. DecodePixels fills the DIB later.
            return imGearRasterPage;
        }
    }
}
