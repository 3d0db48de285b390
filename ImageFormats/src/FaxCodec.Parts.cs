// Written for the build from its callers (FaxCodec.cs): the halves of FaxCodec that the file uses and
// no part holds: the format's identity in the format list, and the fields of the ZSIG fax file header
// in the order DecodeHeader reads them (big-endian: file id, origin, height, width, bits per pixel,
// compression, coding: 2 Group 3, otherwise Group 4, compression version, axes, block type, display
// method, separations, block length, and a 480-byte text field).
using ImageGear.Formats;

namespace ImageFormats
{
  internal partial class FaxCodec
  {
    // The ZSIG fax format's identity in the format list.
    private void RegisterFormat()
    {
      formatId = ImGearFormats.ZSIG;
      formatName = "ZSIG";
      fullFormatName = "ZSIG fax image";
      defaultFileExtension = "fax";
      mimeTypeName = "image/x-zsig-fax";
    }

    public struct FaxFileHeader
    {
      public short FileID;
      public short Yorg;
      public short Xorg;
      public short Height;
      public short Width;
      public short BitsPerPixel;
      public byte Comp;
      public byte Format;
      public short CompVers;
      public short Yaxis;
      public short Xaxis;
      public short BlockType;
      public short DispMethod;
      public short XSep;
      public short YSep;
      public int BlockLen;
      public byte[] String;
    }

    public partial class FaxHeader
    {
      public FaxFileHeader fh;
    }
  }
}
