// Written for the build from its callers (CalCodec.cs): the halves of CalCodec (CALS raster type 1) that
// the file uses and no part holds: the format's identity in the format list, the fields the header
// records give (size from rpelcnt, orientation from rorient, resolution from rdens), the 128-byte
// records of the header block, the record name table's entries, and the writing of a page. A CALS
// page is CCITT Group 4 coded (187's encoder would code it: CcittPageEncoder), after its 2048-byte header
// block; the writing of that block is not in the files, so writing stops there with an error.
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
                ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The CALS header block writer that this writer calls is not in the files.");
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
