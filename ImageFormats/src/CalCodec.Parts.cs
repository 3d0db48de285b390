// Written for the build from its callers (CalCodec.cs): the halves of CalCodec (CALS raster type 1) that
// the file uses and no part holds: the format's identity in the format list, the fields the header
// records give (size from rpelcnt, orientation from rorient, resolution from rdens), the 128-byte
// records of the header block, the record name table's entries, and the writing of a page. A CALS
// page is CCITT Group 4 coded (187's encoder codes it: CcittPageEncoder), after its 2048-byte header
// block, which is written from the format's public layout (CALS raster type 1): sixteen records of 128
// bytes, each a keyword, a colon, a space and its value, padded with spaces; records past notes are blank.
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageFormats
{
    internal partial class CalCodec
    {
        // The CALS format's identity in the format list.
        private void RegisterFormat()
        {
            formatId = ImGearFormats.CAL;
            formatName = "CAL";
            fullFormatName = "CALS raster";
            defaultFileExtension = "cal;cals;ct1;gp4;mil;ras";
            mimeTypeName = "image/x-cals";
        }

        public override void WritePage(ImGearRasterPage page, EndianStream stream, int pageNum, ImGearCompressions compression, ImGearSavingModes saveMode, ImGearSaveOptions saveOptions, Codecs.FormatOptions frmtOptions)
        {
            using (ConversionResult savingParams = GetSavingParams(page, frmtOptions, compression, saveOptions))
            {
                if (savingParams == null)
                    ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPRESSION, "The image is incompatible with the output format and/or compression.");
                WriteHeaderBlock(page, stream);
                // Coded for the reader's decoding: the palette's first entry black, inverted where it is white.
                ImGearRGBQuad[] palette = page.DIB.Palette;
                CcittPageEncoder.Encode(stream, page, savingParams, App.Core.TiffCodec.TiffGroup34Types.G4, palette != null && palette.Length > 0 && palette[0].Red != 0);
            }
        }

        // The 2048-byte header block: the records the reader parses (rtype 1, rorient, rpelcnt, rdens) from the
        // page, NONE for the document records, then blank records.
        private static void WriteHeaderBlock(ImGearRasterPage page, EndianStream stream)
        {
            int ro, co;
            switch (page.Orientation == null ? ImGearOrientationModes.TOP_LEFT : page.Orientation.Value)
            {
                case ImGearOrientationModes.BOTTOM_LEFT: ro = 270; co = 270; break;
                case ImGearOrientationModes.LEFT_TOP: ro = 270; co = 90; break;
                case ImGearOrientationModes.RIGHT_BOTTOM: ro = 90; co = 270; break;
                case ImGearOrientationModes.BOTTOM_RIGHT: ro = 90; co = 90; break;
                case ImGearOrientationModes.TOP_RIGHT: ro = 180; co = 270; break;
                case ImGearOrientationModes.RIGHT_TOP: ro = 180; co = 90; break;
                case ImGearOrientationModes.LEFT_BOTTOM: ro = 0; co = 90; break;
                default: ro = 0; co = 270; break;
            }
            // rdens is in pels per inch.
            ImGearResolution res = (ImGearResolution)page.DIB.ImageResolution;
            res.ConvertUnits(ImGearResolutionUnits.INCHES);
            int density = res.XDenominator == 0 ? res.XNumerator : res.XNumerator / res.XDenominator;

            string[] records = new string[]
            {
                SOURCE_DOC_ID_HEADER + ": NONE",
                DEST_DOC_ID_HEADER + ": NONE",
                TEXT_FILE_ID_HEADER + ": NONE",
                FIGURE_ID_HEADER + ": NONE",
                SOURCE_GRAPHIC_HEADER + ": NONE",
                DOC_CLS_HEADER + ": NONE",
                RASTER_TYPE_HEADER + ": 1",
                string.Format(System.Globalization.CultureInfo.InvariantCulture, "{0}: {1:000},{2:000}", ORIENTATION_HEADER, ro, co),
                string.Format(System.Globalization.CultureInfo.InvariantCulture, "{0}: {1:000000},{2:000000}", PEL_COUNT_HEADER, page.DIB.Width, page.DIB.Height),
                string.Format(System.Globalization.CultureInfo.InvariantCulture, "{0}: {1:0000}", DENSITY_HEADER, density),
                NOTES_HEADER + ": NONE"
            };
            for (int i = 0; i < 16; i++)
            {
                byte[] record = new byte[128];
                for (int j = 0; j < record.Length; j++)
                    record[j] = (byte)' ';
                if (i < records.Length)
                {
                    byte[] text = TextCodec.GetDefaultBytes(records[i]);
                    System.Array.Copy(text, record, System.Math.Min(text.Length, record.Length));
                }
                stream.WriteBytes(record);
            }
        }

        public struct CalFileHeader
        {
            public int Compression;
            public int BitCount;
            public ImGearOrientationModes Orient;
            public int Width;
            public int Height;
            public ImGearResolution Res;
        }

        public partial class CalHeader
        {
            public CalFileHeader fh;
        }

        // The header block's records, each kept whole (keyword included) when present.
        private struct CALSRasterHeaderBlock
        {
            public byte[] SourceDocId;
            public byte[] DestDocId;
            public byte[] TextFileId;
            public byte[] FigureId;
            public byte[] SourceGraph;
            public byte[] DocClass;
            public byte[] RasterType;
            public byte[] Orientation;
            public byte[] PelCount;
            public byte[] Density;
            public byte[] Notes;
            public byte[] SpecVersion;
            public byte[] fosipubid;
            public byte[] Padding;
        }

        private partial struct TagId2Name
        {
            public ImGearCALTagIDs tagId;
            public string tagName;
        }
    }
}
