/*
 * Reads a single-page bilevel raster from a fixed 128-byte little-field header followed by
 * fax-coded pixel data. CanBeDetected matches a three-character ".KF" prefix. DecodeHeader fills a
 * KfxHeader, a black/white palette and, on request, a metadata tree. CreatePage sizes a one-bit
 * page from that header. DecodePixels then seeks to the header's data offset and runs
 * FaxDecoder.DecodeG4 into the page. When the header's Bitsex field is 1, it also rewrites every
 * decoded row byte by byte. The header object is the only state shared between these steps.
 */
using System.Collections;
using App.Metadata;
using Codecs;
using ImageGear.Core;
using ImageGear.Formats;

#nullable disable
namespace ImageFormats;

internal partial class KfxFormatCodec : RasterFormatBase
{
  public KfxFormatCodec() => this.RegisterFormat();

  /// <summary>
  /// Every stream counts as one page, and the stream is not read to decide this.
  /// </summary>
  public override int GetPageCount(EndianStream stream, Codecs.FormatOptions frmtOptions) => 1;

  public override void DecodePixels(ImGearRasterPage page, EndianStream stream, FormatInfoBase header)
  {
    // The cast throws unless the header came from this codec's DecodeHeader.
    KfxHeader kfxHeader = (KfxHeader) header;
    // A zero Doffset means no seek, so decoding starts wherever the stream already stands.
    if (kfxHeader.fh.Doffset != 0)
      stream.Seek((long) kfxHeader.fh.Doffset, (IGSeekOrigin) 0);
    FaxDecoder faxDecoder = new FaxDecoder(true, false);
    // The decoder writes straight into page.DIB for Height rows, so the page from CreatePage must
    // already match the header's Width and Height.
    faxDecoder.DecodeG4(stream, 0, page.DIB, (int) kfxHeader.fh.Height, 0);
    // Only a Bitsex of exactly 1 triggers the per-byte pass below; any other value keeps the
    // decoder output unchanged.
    if ((int) kfxHeader.fh.Bitsex != 1)
      return;
    int[] palette = PixelStorage.b(page.DIB.Width);
    // Bytes per row, rounded up to whole bytes: width 1728 gives 216, and width 1730 gives 216 + 1
    // = 217.
    int rowBytes = page.DIB.Width % 8 != 0 ? (page.DIB.Width >> 3) + 1 : page.DIB.Width >> 3;
    byte[] dstData = new byte[rowBytes];
    for (int index = 0; index < page.DIB.Height; ++index)
    {
      // For each row, the run content is copied into dstData. Every byte is then replaced by its
      // entry in ByteTranslation.a, and the row is rebuilt into RowRuns. palette is one scratch
      // array reused for all rows.
      PixelStorage.a((int[]) page.DIB.GetRaster(index).Content, dstData, 0, rowBytes);
      for (int i = 0; i < rowBytes; ++i)
        dstData[i] = ByteTranslation.a[(int) dstData[i]];
      PixelStorage.a(dstData, 0, palette, page.DIB.Width);
      ((RunLengthDib) page.DIB).RowRuns[index] = PixelStorage.CompactRow(palette);
    }
  }

  public override FormatInfoBase DecodeHeader(
    EndianStream stream,
    int pageNum,
    bool readMetaData,
    Codecs.FormatOptions frmtOptions)
  {
    // No seek happens here, so the stream must already stand at the header start. The byte order
    // is set before the first multi-byte read so that every field uses it.
    stream.ByteOrder = (IGByteOrder) 0;
    KfxHeader unHdr = new KfxHeader();
    // Fields are read strictly in file order, 128 bytes in total. The data offset Doffset sits at
    // byte 88, and Res2 fills bytes 96 to 127.
    unHdr.fh.Id = stream.ReadInt32();
    unHdr.fh.Hdrsize = stream.ReadInt16();
    unHdr.fh.Hdrver = stream.ReadInt16();
    unHdr.fh.Imageid = stream.ReadInt32();
    unHdr.fh.Width = stream.ReadInt16();
    // The stored width counts units of 8 pixels: a stored 216 becomes 1728 pixels.
    unHdr.fh.Width = (short) ((int) unHdr.fh.Width * 8);
    unHdr.fh.Height = stream.ReadInt16();
    unHdr.fh.Format = stream.ReadInt16();
    unHdr.fh.Bitsex = stream.ReadByte();
    unHdr.fh.Color = stream.ReadByte();
    unHdr.fh.Xres = stream.ReadInt16();
    unHdr.fh.Yres = stream.ReadInt16();
    unHdr.fh.Planes = stream.ReadByte();
    unHdr.fh.Bitsperpix = stream.ReadByte();
    unHdr.fh.Papersize = stream.ReadInt16();
    // Res, Res1 and Res2 are kept in the header but are never added to the metadata.
    unHdr.fh.Res = stream.ReadBytes(20);
    unHdr.fh.Datecreated = stream.ReadInt32();
    unHdr.fh.Datemod = stream.ReadInt32();
    unHdr.fh.Dateacc = stream.ReadInt32();
    unHdr.fh.Res1 = stream.ReadBytes(4);
    unHdr.fh.Ioffset = stream.ReadInt32();
    unHdr.fh.Ilen = stream.ReadInt32();
    unHdr.fh.Coffset = stream.ReadInt32();
    unHdr.fh.Clen = stream.ReadInt32();
    unHdr.fh.Uoffset = stream.ReadInt32();
    unHdr.fh.Ulen = stream.ReadInt32();
    unHdr.fh.Doffset = stream.ReadInt32();
    unHdr.fh.Dlen = stream.ReadInt32();
    unHdr.fh.Res2 = stream.ReadBytes(32 /*0x20*/);
    // Only a zero bits-per-pixel value is rejected here; any other value passes, even though
    // CreatePage always builds a one-bit page.
    if ((int) unHdr.fh.Bitsperpix == 0)
      ImGearException.ThrowError((ImGearErrorCodes) 9, "Invalid bits per sample.", 32 /*0x20*/, (int) unHdr.fh.Bitsperpix);
    // Index 0 is black (0,0,0) and index 1 is white (255,255,255).
    unHdr.Palette = new ImGearRGBQuad[2];
    unHdr.Palette[0].Red = unHdr.Palette[0].Green = unHdr.Palette[0].Blue = (byte) 0;
    unHdr.Palette[1].Red = unHdr.Palette[1].Green = unHdr.Palette[1].Blue = (byte) 255;
    unHdr.Palette[0].Reserved = unHdr.Palette[1].Reserved = (byte) 0;
    if (readMetaData)
    {
      // Adds 25 leaves, ids 1901 to 1925, in the same order the fields were read. Type code 6
      // marks fields read as Int32, 4 marks Int16 fields, and 2 marks single bytes.
      unHdr.Metadata = new ImGearMetadataTree((ImGearMetadataFormats) 32 /*0x20*/, 32 /*0x20*/);
      unHdr.Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1901, (object) unHdr.fh.Id, (ImGearNativeDataTypes) 6, false));
      unHdr.Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1902, (object) unHdr.fh.Hdrsize, (ImGearNativeDataTypes) 4, false));
      unHdr.Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1903, (object) unHdr.fh.Hdrver, (ImGearNativeDataTypes) 4, false));
      unHdr.Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1904, (object) unHdr.fh.Imageid, (ImGearNativeDataTypes) 6, false));
      unHdr.Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1905, (object) unHdr.fh.Width, (ImGearNativeDataTypes) 4, false));
      unHdr.Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1906, (object) unHdr.fh.Height, (ImGearNativeDataTypes) 4, false));
      unHdr.Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1907, (object) unHdr.fh.Format, (ImGearNativeDataTypes) 4, false));
      unHdr.Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1908, (object) unHdr.fh.Bitsex, (ImGearNativeDataTypes) 2, false));
      unHdr.Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1909, (object) unHdr.fh.Color, (ImGearNativeDataTypes) 2, false));
      unHdr.Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1910, (object) unHdr.fh.Xres, (ImGearNativeDataTypes) 4, false));
      unHdr.Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1911, (object) unHdr.fh.Yres, (ImGearNativeDataTypes) 4, false));
      unHdr.Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1912, (object) unHdr.fh.Planes, (ImGearNativeDataTypes) 2, false));
      unHdr.Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1913, (object) unHdr.fh.Bitsperpix, (ImGearNativeDataTypes) 2, false));
      unHdr.Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1914, (object) unHdr.fh.Papersize, (ImGearNativeDataTypes) 4, false));
      unHdr.Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1915, (object) unHdr.fh.Datecreated, (ImGearNativeDataTypes) 6, false));
      unHdr.Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1916, (object) unHdr.fh.Datemod, (ImGearNativeDataTypes) 6, false));
      unHdr.Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1917, (object) unHdr.fh.Dateacc, (ImGearNativeDataTypes) 6, false));
      unHdr.Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1918, (object) unHdr.fh.Ioffset, (ImGearNativeDataTypes) 6, false));
      unHdr.Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1919, (object) unHdr.fh.Ilen, (ImGearNativeDataTypes) 6, false));
      unHdr.Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1920, (object) unHdr.fh.Coffset, (ImGearNativeDataTypes) 6, false));
      unHdr.Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1921, (object) unHdr.fh.Clen, (ImGearNativeDataTypes) 6, false));
      unHdr.Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1922, (object) unHdr.fh.Uoffset, (ImGearNativeDataTypes) 6, false));
      unHdr.Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1923, (object) unHdr.fh.Ulen, (ImGearNativeDataTypes) 6, false));
      unHdr.Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1924, (object) unHdr.fh.Doffset, (ImGearNativeDataTypes) 6, false));
      unHdr.Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1925, (object) unHdr.fh.Dlen, (ImGearNativeDataTypes) 6, false));
    }
    return (FormatInfoBase) unHdr;
  }

  public override ConversionResult PrepareSavingParams(
    ImGearRasterPage page,
    Codecs.FormatOptions frmtOptions,
    ImGearCompressions compression,
    ImGearSaveOptions saveOptions,
    bool allocateBuffers)
  {
    // Passes an empty list of target pixel formats.
    ConversionResult preparedSaveParams = RasterConversion.PrepareForSave((ImGearPage) page, new ArrayList(), saveOptions, allocateBuffers);
    return preparedSaveParams;
  }

  public override bool CanBeDetected(EndianStream stream)
  {
    // A stream shorter than 3 bytes returns false without reading anything.
    if (!stream.CheckLength(3L))
      return false;
    // This read advances the stream by 3 bytes, and nothing here rewinds it.
    byte[] signature = stream.ReadBytes(3);
    return TextCodec.GetDefaultString(3, signature, 0) == ".KF";
  }

  public override Codecs.FormatOptions GetOptions() => (Codecs.FormatOptions) new KfxFormatOptions();

  public override ImGearRasterPage CreatePage(FormatInfoBase header)
  {
    KfxHeader kfxHeader = (KfxHeader) header;
    int[] her = new int[1]{ 1 };
    // Uses one channel of depth 1 and the width already multiplied by 8 in DecodeHeader.
    ImGearRasterPage page = new ImGearRasterPage((int) kfxHeader.fh.Width, (int) kfxHeader.fh.Height, new ImGearColorSpace((ImGearColorSpaceIDs) 2), her, false);
    // Xres and Yres become numerators over a denominator of 1, in resolution unit code 1.
    ImGearResolution imGearResolution = new ImGearResolution((ImGearResolutionUnits) 1);
    imGearResolution.XNumerator = (int) kfxHeader.fh.Xres;
    imGearResolution.YNumerator = (int) kfxHeader.fh.Yres;
    imGearResolution.XDenominator = imGearResolution.YDenominator = 1;
    page.DIB.ImageResolution = (IImGearResolution) imGearResolution;
    // The header's Metadata is attached as it stands, including when DecodeHeader ran with
    // readMetaData false.
    page.Metadata.Child = (ImGearMetadataNode) header.Metadata;
    return page;
  }

  public override void WritePage(
    ImGearRasterPage page,
    EndianStream stream,
    int pageNum,
    ImGearCompressions compression,
    ImGearSavingModes saveMode,
    ImGearSaveOptions saveOptions,
    Codecs.FormatOptions frmtOptions)
  {
  }

  public partial class KfxHeader : FormatInfoBase
  {
    /// <summary>
    /// Always reports compression code 4, whatever the header's Format field holds.
    /// </summary>
    public override ImGearCompressions CommonCompression => (ImGearCompressions) 4;
  }

  /// <summary>
  /// Adds no members; GetOptions returns a new instance on every call.
  /// </summary>
  public class KfxFormatOptions : Codecs.FormatOptions
  {
  }
}
