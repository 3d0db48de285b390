/*
 * Decodes a raster format whose header is a block of 128-byte text records followed by CCITT Group
 * 4 compressed one-bit pixels, and prepares pages for saving in it. CanBeDetected recognises the
 * format from the first 256 bytes. DecodeHeader reads a fixed 2048-byte header and keeps each
 * record whose text starts with a known tag name. From the rorient, rpelcnt and rdens records it
 * derives orientation, pixel size and resolution. CreatePage builds an empty page from those
 * values, and DecodePixels fills it with the G4 decoder starting where the header ended, then
 * applies the orientation.
 */
using App.Metadata;
using Codecs;
using ImageGear.Formats;
using ImageGear.Core;
using ImageGear.Formats.Common;

namespace ImageFormats
{
    internal partial class CalCodec : RasterFormatBase
    {
        public CalCodec() { RegisterFormat(); }

        /// <summary>
        /// Every file of this format is treated as a single page, whatever the stream holds.
        /// </summary>
        public override int GetPageCount(EndianStream stream, Codecs.FormatOptions frmtOptions) { return 1; }

        /// <summary>
        /// Fills a page made by CreatePage with pixels decoded from the stream, using the header
        /// that DecodeHeader returned for the same stream.
        /// </summary>
        public override void DecodePixels(ImageGear.Core.ImGearRasterPage page, EndianStream stream, FormatInfoBase header)
        {
            // The cast fails with InvalidCastException unless the header came from this codec's
            // DecodeHeader.
            CalHeader ilheader = (CalHeader)header;

            FaxDecoder decoder = new FaxDecoder(false, false);

            // The decoder produces as many rows as the height from the rpelcnt record, or 0 if
            // that record was absent. It reads from the stream's current position, so it expects
            // the stream to sit just past the 2048-byte header that DecodeHeader consumes.
            decoder.DecodeG4(
                       stream,
                       0,
                       page.DIB,
                       ilheader.fh.Height,
                       0);

            // Orientation is set after the pixels are decoded. Its value comes from the rorient
            // record, or is the TOP_LEFT default.
            page.Orientation = new ImGearOrientation(ilheader.fh.Orient);
        }

        /// <summary>
        /// Tests for an ASCII digit, '0' (48) to '9' (57). The header parsers use it to find
        /// numbers inside a record.
        /// </summary>
        private bool IsDigit(byte b)
        {
            if (b >= 48 && b <= 57)
                return true;
            return false;
        }

        /// <summary>
        /// Prefix test: true when the first istr.Length bytes of fromStream equal istr. So
        /// "rorient" matches the record "rorient: 090,270" and the trailing text is ignored. An
        /// empty istr matches anything, and fromStream needs to be at least as long as istr.
        /// </summary>
        private bool CmpBytes(byte[] fromStream, byte[] istr)
        {
            bool ret = true;
            // The loop stops at the first mismatch, because ret turning false ends the condition.
            for (int j = 0; j < istr.Length && ret != false; j++)
            {
                if (fromStream[j] != istr[j])
                {
                    ret = false;
                }
            }
            return ret;
        }

        /// <summary>
        /// Builds a CalHeader from the fixed text header, filling the format fields, the palette
        /// and, on request, a metadata tree. It leaves the stream positioned at the compressed
        /// pixels.
        /// </summary>
        public override FormatInfoBase DecodeHeader(EndianStream stream, int pageNum, bool readMetaData, Codecs.FormatOptions frmtOptions)
        {
            CalHeader header = new CalHeader();

            // These defaults hold whenever a record is missing or holds no number: 1 bit per
            // pixel, TOP_LEFT, 0×0 pixels, and a resolution of 0/1 in inches.
            header.fh.Compression = 0;
            header.fh.BitCount = 1;
            header.fh.Orient = ImGearOrientationModes.TOP_LEFT;
            header.fh.Width = header.fh.Height = 0;
            header.fh.Res.XDenominator = header.fh.Res.YDenominator = 1;
            header.fh.Res.XNumerator = header.fh.Res.YNumerator = 0;
            header.fh.Res.Units = ImGearResolutionUnits.INCHES;

            // Every field starts null, so a record absent from the file stays null below and
            // yields no metadata leaf and no parsed value. The local is a struct, so each field
            // must be assigned before it is used.
            CALSRasterHeaderBlock hblock;
            hblock.Density = null;
            hblock.DestDocId = null;
            hblock.DocClass = null;
            hblock.FigureId = null;
            hblock.fosipubid = null;
            hblock.Notes = null;
            hblock.Orientation = null;
            hblock.Padding = null;
            hblock.PelCount = null;
            hblock.RasterType = null;
            hblock.SourceDocId = null;
            hblock.SourceGraph = null;
            hblock.SpecVersion = null;
            hblock.TextFileId = null;

            // Parse raster header block
            for (int i = 0; i < tagId2Name.Length; i++)
            {
                // Each pass reads one fixed 128-byte record, and the loop runs once per tagId2Name
                // entry (13 times) whatever the records contain. The names are tested in a fixed
                // order and without a colon, so the first name that prefixes the record wins. A
                // record matching no name is dropped, and a later record with the same name
                // replaces an earlier one.
                byte[] tmp = stream.ReadBytes(128);
                if (CmpBytes(tmp, TextCodec.GetDefaultBytes(SOURCE_DOC_ID_HEADER)))
                    hblock.SourceDocId = tmp;
                else if (CmpBytes(tmp, TextCodec.GetDefaultBytes(DEST_DOC_ID_HEADER)))
                    hblock.DestDocId = tmp;
                else if (CmpBytes(tmp, TextCodec.GetDefaultBytes(TEXT_FILE_ID_HEADER)))
                    hblock.TextFileId = tmp;
                else if (CmpBytes(tmp, TextCodec.GetDefaultBytes(FIGURE_ID_HEADER)))
                    hblock.FigureId = tmp;
                else if (CmpBytes(tmp, TextCodec.GetDefaultBytes(SOURCE_GRAPHIC_HEADER)))
                    hblock.SourceGraph = tmp;
                else if (CmpBytes(tmp, TextCodec.GetDefaultBytes(DOC_CLS_HEADER)))
                    hblock.DocClass = tmp;
                else if (CmpBytes(tmp, TextCodec.GetDefaultBytes(RASTER_TYPE_HEADER)))
                    hblock.RasterType = tmp;
                else if (CmpBytes(tmp, TextCodec.GetDefaultBytes(ORIENTATION_HEADER)))
                    hblock.Orientation = tmp;
                else if (CmpBytes(tmp, TextCodec.GetDefaultBytes(PEL_COUNT_HEADER)))
                    hblock.PelCount = tmp;
                else if (CmpBytes(tmp, TextCodec.GetDefaultBytes(DENSITY_HEADER)))
                    hblock.Density = tmp;
                else if (CmpBytes(tmp, TextCodec.GetDefaultBytes(NOTES_HEADER)))
                    hblock.Notes = tmp;
                else if (CmpBytes(tmp, TextCodec.GetDefaultBytes(SPEC_VERSION_HEADER)))
                    hblock.SpecVersion = tmp;
                else if (CmpBytes(tmp, TextCodec.GetDefaultBytes(FOSI_PUBKLAR_ID_HEADER)))
                    hblock.fosipubid = tmp;
            }
            // Skips the rest of the header: 16 − 13 = 3 more records, or 384 bytes. That brings
            // the total read to 16 × 128 = 2048 bytes and leaves the stream at the compressed
            // pixels.
            hblock.Padding = stream.ReadBytes(128 * (16 - tagId2Name.Length));

            // Metadata is built only on request. The parsing of orientation, size and density
            // below runs either way.
            if (readMetaData)
            {
                header.Metadata = new ImGearMetadataTree(ImGearMetadataFormats.ImGearCAL, 2);

                // Each leaf holds the whole 128-byte record, tag name included, typed as a string.
                // The same pattern repeats for every tag below, in the tagId2Name order.
                if (hblock.SourceDocId != null)
                    header.Metadata.Children.Add(
                        new ImGearMetadataLeaf(
                            ImGearMetadataFormats.ImGearCAL,
                            (int)ImGearCALTagIDs.SRCDOCID,
                            hblock.SourceDocId,
                            ImGearNativeDataTypes.STRING,
                            false));

                if (hblock.DestDocId != null)
                    header.Metadata.Children.Add(
                        new ImGearMetadataLeaf(
                            ImGearMetadataFormats.ImGearCAL,
                            (int)ImGearCALTagIDs.DSTDOCID,
                            hblock.DestDocId,
                            ImGearNativeDataTypes.STRING,
                            false));

                if (hblock.TextFileId != null)
                    header.Metadata.Children.Add(
                        new ImGearMetadataLeaf(
                            ImGearMetadataFormats.ImGearCAL,
                            (int)ImGearCALTagIDs.TXTFILID,
                            hblock.TextFileId,
                            ImGearNativeDataTypes.STRING,
                            false));

                if (hblock.FigureId != null)
                    header.Metadata.Children.Add(
                        new ImGearMetadataLeaf(
                            ImGearMetadataFormats.ImGearCAL,
                            (int)ImGearCALTagIDs.FIGID,
                            hblock.FigureId,
                            ImGearNativeDataTypes.STRING,
                            false));

                if (hblock.SourceGraph != null)
                    header.Metadata.Children.Add(
                        new ImGearMetadataLeaf(
                            ImGearMetadataFormats.ImGearCAL,
                            (int)ImGearCALTagIDs.SRCGPH,
                            hblock.SourceGraph,
                            ImGearNativeDataTypes.STRING,
                            false));

                if (hblock.DocClass != null)
                    header.Metadata.Children.Add(
                        new ImGearMetadataLeaf(
                            ImGearMetadataFormats.ImGearCAL,
                            (int)ImGearCALTagIDs.DOCCLS,
                            hblock.DocClass,
                            ImGearNativeDataTypes.STRING,
                            false));

                if (hblock.RasterType != null)
                    header.Metadata.Children.Add(
                        new ImGearMetadataLeaf(
                            ImGearMetadataFormats.ImGearCAL,
                            (int)ImGearCALTagIDs.RTYPE,
                            hblock.RasterType,
                            ImGearNativeDataTypes.STRING,
                            false));

                if (hblock.Orientation != null)
                    header.Metadata.Children.Add(
                        new ImGearMetadataLeaf(
                            ImGearMetadataFormats.ImGearCAL,
                            (int)ImGearCALTagIDs.RORIENT,
                            hblock.Orientation,
                            ImGearNativeDataTypes.STRING,
                            false));

                if (hblock.PelCount != null)
                    header.Metadata.Children.Add(
                        new ImGearMetadataLeaf(
                            ImGearMetadataFormats.ImGearCAL,
                            (int)ImGearCALTagIDs.RPELCNT,
                            hblock.PelCount,
                            ImGearNativeDataTypes.STRING,
                            false));

                if (hblock.Density != null)
                    header.Metadata.Children.Add(
                        new ImGearMetadataLeaf(
                            ImGearMetadataFormats.ImGearCAL,
                            (int)ImGearCALTagIDs.RDENSITY,
                            hblock.Density,
                            ImGearNativeDataTypes.STRING,
                            false));

                if (hblock.Notes != null)
                    header.Metadata.Children.Add(
                        new ImGearMetadataLeaf(
                            ImGearMetadataFormats.ImGearCAL,
                            (int)ImGearCALTagIDs.NOTES,
                            hblock.Notes,
                            ImGearNativeDataTypes.STRING,
                            false));
                if (hblock.SpecVersion != null)
                    header.Metadata.Children.Add(
                        new ImGearMetadataLeaf(
                            ImGearMetadataFormats.ImGearCAL,
                            (int)ImGearCALTagIDs.SPECVERSION,
                            hblock.SpecVersion,
                            ImGearNativeDataTypes.STRING,
                            false));
                if (hblock.fosipubid != null)
                    header.Metadata.Children.Add(
                        new ImGearMetadataLeaf(
                            ImGearMetadataFormats.ImGearCAL,
                            (int)ImGearCALTagIDs.FOSIPUBID,
                            hblock.fosipubid,
                            ImGearNativeDataTypes.STRING,
                            false));
            }

            // j is shared by the three parsers below, and each one restarts it at 0. Each parser
            // first skips non-digit bytes to reach a number, and none of the tag names contains a
            // digit, so the first number found is the record's value.
            int j;

            if (hblock.Orientation != null)
            {
                // Worked example: "rorient: 090,270" gives ro = 90. The comma is then skipped and
                // co = 270, so the pair maps to RIGHT_BOTTOM below.
                for (j = 0; j < hblock.Orientation.Length && !IsDigit(hblock.Orientation[j]); j++) ;
                int ro = 0;
                for (; j < hblock.Orientation.Length && IsDigit(hblock.Orientation[j]); j++)
                    ro = 10 * ro + hblock.Orientation[j] - 48;
                int co = 0;
                for (; j < hblock.Orientation.Length && !IsDigit(hblock.Orientation[j]); j++) ;
                for (; j < hblock.Orientation.Length && IsDigit(hblock.Orientation[j]); j++)
                    co = 10 * co + hblock.Orientation[j] - 48;

                // Only these eight ro/co pairs change the orientation. Any other pair, or a record
                // with no digits, keeps the TOP_LEFT default set above.
                if (ro == 270 && co == 270)
                    header.fh.Orient = ImGearOrientationModes.BOTTOM_LEFT;
                else if (ro == 270 && co == 90)
                    header.fh.Orient = ImGearOrientationModes.LEFT_TOP;
                else if (ro == 90 && co == 270)
                    header.fh.Orient = ImGearOrientationModes.RIGHT_BOTTOM;
                else if (ro == 90 && co == 90)
                    header.fh.Orient = ImGearOrientationModes.BOTTOM_RIGHT;
                else if (ro == 180 && co == 270)
                    header.fh.Orient = ImGearOrientationModes.TOP_RIGHT;
                else if (ro == 180 && co == 90)
                    header.fh.Orient = ImGearOrientationModes.RIGHT_TOP;
                else if (ro == 0 && co == 270)
                    header.fh.Orient = ImGearOrientationModes.TOP_LEFT;
                else if (ro == 0 && co == 90)
                    header.fh.Orient = ImGearOrientationModes.LEFT_BOTTOM;
            }
            // The first number is the width and the second the height, so "rpelcnt: 002560,003300"
            // gives Width 2560 and Height 3300. A missing second number leaves Height at 0, and a
            // missing record leaves both at 0.
            if (hblock.PelCount != null)
            {
                for (j = 0; j < hblock.PelCount.Length && !IsDigit(hblock.PelCount[j]); j++) ;
                header.fh.Width = 0;
                for (; j < hblock.PelCount.Length && IsDigit(hblock.PelCount[j]); j++)
                    header.fh.Width = checked(10 * header.fh.Width + (hblock.PelCount[j] - 48));
                for (; j < hblock.PelCount.Length && !IsDigit(hblock.PelCount[j]); j++) ;
                header.fh.Height = 0;
                for (; j < hblock.PelCount.Length && IsDigit(hblock.PelCount[j]); j++)
                    header.fh.Height = checked(10 * header.fh.Height + (hblock.PelCount[j] - 48));
            }
            if (hblock.Density != null)
            {
                // Only the first number in rdens is read, and it is used for both axes. For
                // "rdens: 0200" both numerators become 200 over a denominator of 1. The units stay
                // the defaults' inches, as rdens gives pels per inch.
                for (j = 0; j < hblock.Density.Length && !IsDigit(hblock.Density[j]); j++) ;
                header.fh.Res.XNumerator = 0;
                for (; j < hblock.Density.Length && IsDigit(hblock.Density[j]); j++)
                    header.fh.Res.XNumerator = 10 * header.fh.Res.XNumerator + (hblock.Density[j] - 48);
                header.fh.Res.YNumerator = header.fh.Res.XNumerator;
            }
            // Two-entry palette for the 1-bit pixels: index 0 is black and index 1 is white.
            header.Palette = new ImGearRGBQuad[2];

            header.Palette[0].Red = header.Palette[0].Green = header.Palette[0].Blue = 0;
            header.Palette[1].Red = header.Palette[1].Green = header.Palette[1].Blue = 255;
            header.Palette[0].Reserved = header.Palette[1].Reserved = 0;

            return header;
        }

        /// <summary>
        /// Offers a single candidate pixel format, built from ImGearColorSpaceIDs.I, and lets
        /// RasterConversion prepare the page for it. The compression and format options are not
        /// consulted, and allocateBuffers is passed through unchanged.
        /// </summary>
        public override ConversionResult PrepareSavingParams(ImageGear.Core.ImGearRasterPage page, Codecs.FormatOptions frmtOptions, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
        {
            System.Collections.ArrayList cs = new System.Collections.ArrayList();

            cs.Add(new PixelFormat(ImGearColorSpaceIDs.I, 1, 0, null));

            ConversionResult savingParams = RasterConversion.PrepareForSave(page, cs, saveOptions, allocateBuffers);
            return savingParams;
        }

        /// <summary>
        /// Needs at least 256 bytes. Detection is a prefix test on that buffer for "srcsys:",
        /// "srcdocid:" or "specversion:", colon included. Reading the buffer advances the stream by
        /// 256 bytes.
        /// </summary>
        public override bool CanBeDetected(EndianStream stream)
        {
            if (!stream.CheckLength(256)) return false;
            // The stream's byte order is set to big-endian here and left that way after detection.
            stream.ByteOrder = IGByteOrder.BIG_ENDIAN;
            byte[] buffer = stream.ReadBytes(256);
            if (CmpBytes(buffer, TextCodec.GetDefaultBytes("srcsys:")))
                return true;
            if (CmpBytes(buffer, TextCodec.GetDefaultBytes("srcdocid:")))
                return true;
            if (CmpBytes(buffer, TextCodec.GetDefaultBytes("specversion:")))
                return true;
            return false;
        }

        /// <summary>
        /// Returns a fresh CalOptions on every call.
        /// </summary>
        public override Codecs.FormatOptions GetOptions()
        {
            return new CalOptions();
        }

        /// <summary>
        /// Builds an empty grayscale page sized by the rpelcnt values, so a file without that
        /// record yields a 0×0 page. It attaches the rdens resolution and the metadata tree, which
        /// DecodeHeader sets only when readMetaData is true.
        /// </summary>
        public override ImageGear.Core.ImGearRasterPage CreatePage(FormatInfoBase header)
        {
            CalHeader ilheader = (CalHeader)header;

            // A single-entry samples array, matching the one-bit pixels that DecodePixels writes.
            int[] samples = new int[1] { 1 };
            ImageGear.Core.ImGearRasterPage newPage = new ImageGear.Core.ImGearRasterPage(ilheader.fh.Width, ilheader.fh.Height,
                                                        new ImageGear.Core.ImGearColorSpace(ImageGear.Core.ImGearColorSpaceIDs.Grayscale),
                                                        samples, false);
            newPage.DIB.ImageResolution = ilheader.fh.Res;

            newPage.Metadata.Child = header.Metadata;

            return newPage;
        }

        /// <summary>
        /// Tag names matched as prefixes of header records. Unlike the strings CanBeDetected looks
        /// for, they carry no colon, and none contains a digit, which the number parsers in
        /// DecodeHeader rely on.
        /// </summary>
        private const string SOURCE_DOC_ID_HEADER = "srcdocid";
        private const string DEST_DOC_ID_HEADER = "dstdocid";
        private const string TEXT_FILE_ID_HEADER = "txtfilid";
        private const string FIGURE_ID_HEADER = "figid";
        private const string SOURCE_GRAPHIC_HEADER = "srcgph";
        private const string DOC_CLS_HEADER = "doccls";
        private const string RASTER_TYPE_HEADER = "rtype";
        private const string ORIENTATION_HEADER = "rorient";
        private const string PEL_COUNT_HEADER = "rpelcnt";
        private const string DENSITY_HEADER = "rdens";
        private const string NOTES_HEADER = "notes";
        private const string SPEC_VERSION_HEADER = "specversion";
        private const string FOSI_PUBKLAR_ID_HEADER = "fosipubid";

        private partial struct TagId2Name
        {
            public TagId2Name(ImGearCALTagIDs id, string name)
            {
                tagId = id; tagName = name;
            }
        }
        /// <summary>
        /// In this file only the table's length is read. Its 13 entries set how many records
        /// DecodeHeader reads and, through 16 minus that count, how much padding it skips, so
        /// adding an entry changes both.
        /// </summary>
        private static TagId2Name[] tagId2Name = new TagId2Name[]
        {
    		new TagId2Name(ImGearCALTagIDs.SRCDOCID, SOURCE_DOC_ID_HEADER),
    		new TagId2Name(ImGearCALTagIDs.DSTDOCID, DEST_DOC_ID_HEADER),
    		new TagId2Name(ImGearCALTagIDs.TXTFILID, TEXT_FILE_ID_HEADER),
    		new TagId2Name(ImGearCALTagIDs.FIGID, FIGURE_ID_HEADER),
    		new TagId2Name(ImGearCALTagIDs.SRCGPH, SOURCE_GRAPHIC_HEADER),
    		new TagId2Name(ImGearCALTagIDs.DOCCLS, DOC_CLS_HEADER),
    		new TagId2Name(ImGearCALTagIDs.RTYPE, RASTER_TYPE_HEADER),
    		new TagId2Name(ImGearCALTagIDs.RORIENT, ORIENTATION_HEADER),
    		new TagId2Name(ImGearCALTagIDs.RPELCNT, PEL_COUNT_HEADER),
    		new TagId2Name(ImGearCALTagIDs.RDENSITY, DENSITY_HEADER),
    		new TagId2Name(ImGearCALTagIDs.NOTES, NOTES_HEADER),
    		new TagId2Name(ImGearCALTagIDs.SPECVERSION, SPEC_VERSION_HEADER),
    		new TagId2Name(ImGearCALTagIDs.FOSIPUBID, FOSI_PUBKLAR_ID_HEADER)
        };
        public partial class CalHeader : FormatInfoBase
        {
            /// <summary>
            /// G4, matching the DecodeG4 call in DecodePixels.
            /// </summary>
            public override ImageGear.Formats.ImGearCompressions CommonCompression { get { return ImageGear.Formats.ImGearCompressions.CCITT_G4; } }
        }
        /// <summary>
        /// Carries no settings of its own.
        /// </summary>
        public class CalOptions : Codecs.FormatOptions { }
    }
}
