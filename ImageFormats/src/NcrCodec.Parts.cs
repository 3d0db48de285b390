// Written for the build from its callers (NcrCodec.cs): the halves of NcrCodec that the file uses and no
// part holds: the format's identity in the format list; the fields of the NCR header that DecodeHeader
// reads and SavePage writes; the data formats the header names (G4 is the value SavePage writes for it,
// ImGearCompressions.CCITT_G4; the others are new values, only their uniqueness matters); the tags of
// the header fields in the page's metadata tree and the error source number (new values); the 4-bit
// row unpacking; the page's palette for the stored depth (a grey ramp, as the 1-bit reader's
// inversion by PMI implies: 0 black, the highest value white); and WritePage. An NCR page is written
// as CCITT Group 4, by the common-formats part's (187, App.Core) encoder (CcittPageEncoder).
namespace ImageFormats
{
    using ImageGear.Core;
    using ImageGear.Formats;

    internal partial class NcrCodec
    {
        // The NCR format's identity in the format list.
        private void Initialize()
        {
            formatId = ImGearFormats.NCR;
            formatName = "NCR";
            fullFormatName = "NCR image";
            defaultFileExtension = "ncr";
            mimeTypeName = "image/x-ncr";
        }

        public override void WritePage(ImGearRasterPage page, EndianStream stream, int pageNum, ImGearCompressions compression, ImGearSavingModes saveMode, ImGearSaveOptions saveOptions, Codecs.FormatOptions frmtOptions)
        {
            using (ConversionResult savingParams = GetSavingParams(page, frmtOptions, compression, saveOptions))
            {
                if (savingParams == null)
                    ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPRESSION, "The image is incompatible with the output format and/or compression.", (int)ImGearErrorSource.NCRCodec, (int)compression);
                stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
                SavePage(page, stream, (NcrSaveOptions)frmtOptions, savingParams, compression);
                // Coded for the reader of the header SavePage wrote: fill order 1, inverted where PMI is 0.
                CcittPageEncoder.Encode(stream, page, savingParams, App.Core.TiffCodec.TiffGroup34Types.G4, page.DIB.Palette[0].Red != 0);
            }
        }

        private delegate void RowDecoderDelegate(ImGearRasterPage Page, EndianStream stream, NcrPageHeader Header);

        private static void UnpackNibbles(byte[] source, int sourceOffset, byte[] target, int targetOffset, int count)
        {
            for (int x = 0; x < count; x++)
            {
                byte packed = source[sourceOffset + x / 2];
                target[targetOffset + x] = (byte)((x % 2) == 0 ? packed >> 4 : packed & 0x0F);
            }
        }

        public struct NCRHEADER
        {
            public ushort DataFormat;
            public short Options;
            public short Encryption;
            public short Authentication;
            public byte[] AuthMID;
            public byte[] AuthDate;
            public double AuthMAC;
            public double DataSize;
            public short RealBpp;
            public short StoreBpp;
            public ushort RealWidth;
            public ushort StoreWidth;
            public ushort RealHeight;
            public ushort StoreHeight;
            public short Orient;
            public short PMI;
            public short DataEndian;
            public short FillOrder;
            public short Granularity;
            public ushort MinPixValue;
            public ushort MaxPixValue;
            public ushort xRes;
            public ushort yRes;
            public short resUnit;
            public short Error;
        }

        public partial class NcrPageHeader
        {
            public NCRHEADER ncrh;

            // The palette of a page stored with this many bits a pixel: a grey ramp.
            public void SetMaxBppLut(int maxBpp)
            {
                if (maxBpp < 1 || maxBpp > 8)
                    return;
                int count = 1 << maxBpp;
                Palette = new ImGearRGBQuad[count];
                for (int i = 0; i < count; i++)
                    Palette[i].Red = Palette[i].Green = Palette[i].Blue = (byte)(i * 255 / (count - 1));
            }
        }

        private enum NCRDataFormat
        {
            Raw = 0,
            Pak = 1,
            Afex = 2,
            G4 = (int)ImGearCompressions.CCITT_G4,
            Lzw = 5,
            DCT = 6,
            Huffbyte = 7,
            RnL = 8
        }

        private enum NCRMetadataProps
        {
            DataFormat,
            Options,
            Encryption,
            Authentication,
            AuthMAC,
            DataSize,
            RealBpp,
            StoreBpp,
            RealWidth,
            StoreWidth,
            RealHeight,
            StoreHeight,
            Orient,
            PMI,
            DataEndian,
            FillOrder,
            Granularity,
            MinPixValue,
            MaxPixValue,
            xRes,
            yRes,
            ResUnit,
            Error
        }

        private enum ImGearErrorSource
        {
            NCRCodec = 25
        }

        private static class ColorTableFactory
        {
            // The stored depth gives the palette's depth; deeper pages have no palette.
            public static int StoreBppToMaxBpp(int storeBpp)
            {
                return storeBpp <= 8 ? storeBpp : 0;
            }
        }
    }
}
