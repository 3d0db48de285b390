// Written for the build from its callers (VersionedRasterCodec.cs): the halves of VersionedRasterCodec
// (the Microsoft Paint format, MSP) that the file uses and no part holds: the format's identity in the
// format list, the 32-byte header's fields in the order DecodeHeader reads them (two keys, size, the
// bitmap's and printer's aspect ratios, printer size, aspect corrections, checksum, padding) and the
// version the keys give, and the keys of a version 2 file that CanBeDetected compares, as the public
// MSP layout gives them ("LinS"; version 1 is "DanM", which the file itself compares).
using ImageGear.Formats;

namespace ImageFormats;

internal partial class VersionedRasterCodec
{
  private const short c = 0x694C;
  private const short d = 0x536E;

  // The MSP format's identity in the format list.
  private void RegisterFormat()
  {
    formatId = ImGearFormats.MSP;
    formatName = "MSP";
    fullFormatName = "Microsoft Paint";
    defaultFileExtension = "msp";
    mimeTypeName = "image/x-msp";
  }

  private struct VersionedFileHeader
  {
    public short Key1;
    public short Key2;
    public short Width;
    public short Height;
    public short XARBitmap;
    public short YARBitmap;
    public short XARPrinter;
    public short YARPrinter;
    public short PrinterWidth;
    public short PrinterHeight;
    public short XAspectCorr;
    public short YAspectCorr;
    public short Checksum;
    public short[] Padding;
    public byte Version;
  }

  private partial class VersionedHeader
  {
    public VersionedFileHeader a;
  }
}
