// Written for the build from its callers (ModcaRasterFormat.cs, PtocaFormat.cs): the halves of
// ModcaRasterFormat that the files use and no part holds: the format's identity in the format list; the
// page header's fields and the IOCA header of the page's image; the structured-field identifiers the
// readers compare with the 4 bytes after a field's length (the 3-byte identifier and the flag byte),
// from the public MO:DCA layout (Begin Image D3A8FB, Image Data Descriptor D3A6FB, Image Picture Data
// D3EEFB, Page Descriptor D3A6AF, Begin Presentation Text D3A89B, Presentation Text Data D3EE9B,
// Presentation Text Descriptor format 2 D3B19B, Map Coded Font format 2 D3AB8A); the fully qualified
// name entry of a font grid is not given by the files or the public identifiers above: its value is
// new, so no font grid entry matches it; and WritePage. The image data is read through a segment
// stream (ModcaIocaStream) that the files do not hold: creating it stops with an error (part 187's CCITT
// decoders, created before it, are not loaded under this build either). Writing stops at the CCITT
// encoders (part 187, App.Core), which do not build.
using System.IO;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageFormats
{
    internal partial class ModcaRasterFormat
    {
        // The MO:DCA format's identity in the format list.
        private void RegisterFormat()
        {
            formatId = ImGearFormats.MODCA;
            formatName = "MODCA";
            fullFormatName = "IBM MO:DCA document";
            defaultFileExtension = "mda;afp;modca";
            mimeTypeName = "application/vnd.ibm.modcap";
        }

        public override void WritePage(ImGearRasterPage page, EndianStream stream, int pageNum, ImGearCompressions compression, ImGearSavingModes saveMode, ImGearSaveOptions saveOptions, Codecs.FormatOptions frmtOptions)
        {
            using (ConversionResult savingParams = GetSavingParams(page, frmtOptions, compression, saveOptions))
            {
                if (savingParams == null)
                    ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPRESSION, "The image is incompatible with the output format and/or compression.");
                ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The CCITT encoders (part 187, App.Core) are not built.");
            }
        }

        internal enum MODCAMarkers : uint
        {
            BEGIN_IMAGE_BIM = 0xD3A8FB00,
            IMAGE_DATA_DESCRIPTOR_IDD = 0xD3A6FB00,
            IMAGE_PICTURE_DATA_IPD = 0xD3EEFB00,
            PAGE_DESCRIPTOR_PGD = 0xD3A6AF00,
            BEGIN_PRESENT_TEXT = 0xD3A89B00,
            PRESENT_TEXT_DATA = 0xD3EE9B00,
            PRESENTATION_TEXT_DATA_DESCRIPTOR_PTD_F2 = 0xD3B19B00,
            MAP_CODED_FONT = 0xD3AB8A00,
            // A new value (see above).
            FQN_TRIPLET = 0x00000001
        }

        public struct ModcaFileHeader
        {
            public byte BitOrder;
            public ushort FirstMODCASegmentSize;
            public byte SizeUnits;
            public int XRes;
            public int YRes;
            public int Width;
            public int Height;
            public ImGearResolution Res;
        }

        public partial class ModcaPageHeader
        {
            public ModcaFileHeader fh;
            public IocaCodec.IocaHeader IOCAHeader;
        }
    }

    // The image data of a MO:DCA page, read across its Image Picture Data fields. Not in the files.
    internal class ModcaIocaStream : SeekableStream
    {
        public ModcaIocaStream(Stream baseIO, long offset, bool write, int segmentSize, int firstSegmentSize)
            : base(baseIO, IGByteOrder.BIG_ENDIAN, false)
        {
            ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The MO:DCA image-data segment stream is not in the files.");
        }
    }
}
