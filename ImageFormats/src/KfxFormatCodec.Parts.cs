// Written for the build from its callers (KfxFormatCodec.cs): the halves of KfxFormatCodec that the file
// uses and no part holds: the format's identity in the format list, and the fields of the KFX header in
// the order DecodeHeader reads them (little-endian: id, header size and version, image id, width in
// bytes, height, format, bit order, colour, resolution, planes, bits per pixel, paper size, reserved
// bytes, dates, reserved bytes, then offset and length of each area: image, comment, user, data).
using ImageGear.Formats;

namespace ImageFormats;

internal partial class KfxFormatCodec
{
  // The KFX format's identity in the format list.
  private void RegisterFormat()
  {
    formatId = ImGearFormats.KFX;
    formatName = "KFX";
    fullFormatName = "KFX fax image";
    defaultFileExtension = "kfx";
    mimeTypeName = "image/x-kfx";
  }

  public struct KfxFileHeader
  {
    public int Id;
    public short Hdrsize;
    public short Hdrver;
    public int Imageid;
    public short Width;
    public short Height;
    public short Format;
    public byte Bitsex;
    public byte Color;
    public short Xres;
    public short Yres;
    public byte Planes;
    public byte Bitsperpix;
    public short Papersize;
    public byte[] Res;
    public int Datecreated;
    public int Datemod;
    public int Dateacc;
    public byte[] Res1;
    public int Ioffset;
    public int Ilen;
    public int Coffset;
    public int Clen;
    public int Uoffset;
    public int Ulen;
    public int Doffset;
    public int Dlen;
    public byte[] Res2;
  }

  public partial class KfxHeader
  {
    public KfxFileHeader fh;
  }
}
