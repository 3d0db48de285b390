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

  public override int GetPageCount(EndianStream stream, Codecs.FormatOptions frmtOptions) => 1;

  public override void DecodePixels(ImGearRasterPage page, EndianStream stream, FormatInfoBase header)
  {
    KfxHeader kfxHeader = (KfxHeader) header;
    if (kfxHeader.fh.Doffset != 0)
      stream.Seek((long) kfxHeader.fh.Doffset, (IGSeekOrigin) 0);
    FaxDecoder faxDecoder = new FaxDecoder(true, false);
    faxDecoder.DecodeG4(stream, 0, page.DIB, (int) kfxHeader.fh.Height, 0);
    if ((int) kfxHeader.fh.Bitsex != 1)
      return;
    int[] palette = BitLineConverter.b(page.DIB.Width);
    int rowBytes = page.DIB.Width % 8 != 0 ? (page.DIB.Width >> 3) + 1 : page.DIB.Width >> 3;
    byte[] dstData = new byte[rowBytes];
    for (int index = 0; index < page.DIB.Height; ++index)
    {
      BitLineConverter.a((int[]) page.DIB.GetRaster(index).Content, dstData, 0, rowBytes);
      for (int i = 0; i < rowBytes; ++i)
        dstData[i] = BitReverseTable.a[(int) dstData[i]];
      BitLineConverter.a(dstData, 0, palette, page.DIB.Width);
      ((BilevelDib) page.DIB).a[index] = BitLineConverter.b(palette);
    }
  }

  public override FormatInfoBase DecodeHeader(
    EndianStream stream,
    int pageNum,
    bool readMetaData,
    Codecs.FormatOptions frmtOptions)
  {
    stream.a((IGByteOrder) 0);
    KfxHeader unHdr = new KfxHeader();
    unHdr.fh.Id = stream.b9();
    unHdr.fh.Hdrsize = stream.a();
    unHdr.fh.Hdrver = stream.a();
    unHdr.fh.Imageid = stream.b9();
    unHdr.fh.Width = stream.a();
    unHdr.fh.Width = (short) ((int) unHdr.fh.Width * 8);
    unHdr.fh.Height = stream.a();
    unHdr.fh.Format = stream.a();
    unHdr.fh.Bitsex = stream.ReadByte();
    unHdr.fh.Color = stream.ReadByte();
    unHdr.fh.Xres = stream.a();
    unHdr.fh.Yres = stream.a();
    unHdr.fh.Planes = stream.ReadByte();
    unHdr.fh.Bitsperpix = stream.ReadByte();
    unHdr.fh.Papersize = stream.a();
    unHdr.fh.Res = stream.c(20);
    unHdr.fh.Datecreated = stream.b9();
    unHdr.fh.Datemod = stream.b9();
    unHdr.fh.Dateacc = stream.b9();
    unHdr.fh.Res1 = stream.c(4);
    unHdr.fh.Ioffset = stream.b9();
    unHdr.fh.Ilen = stream.b9();
    unHdr.fh.Coffset = stream.b9();
    unHdr.fh.Clen = stream.b9();
    unHdr.fh.Uoffset = stream.b9();
    unHdr.fh.Ulen = stream.b9();
    unHdr.fh.Doffset = stream.b9();
    unHdr.fh.Dlen = stream.b9();
    unHdr.fh.Res2 = stream.c(32 /*0x20*/);
    if ((int) unHdr.fh.Bitsperpix == 0)
      ImGearException.ThrowError((ImGearErrorCodes) 9, "Invalid bits per sample.", 32 /*0x20*/, (int) unHdr.fh.Bitsperpix);
    unHdr.a(new ImGearRGBQuad[2]);
    unHdr.a()[0].Red = unHdr.a()[0].Green = unHdr.a()[0].Blue = (byte) 0;
    unHdr.a()[1].Red = unHdr.a()[1].Green = unHdr.a()[1].Blue = (byte) 255;
    unHdr.a()[0].Reserved = unHdr.a()[1].Reserved = (byte) 0;
    if (readMetaData)
    {
      unHdr.a(new ImGearMetadataTree((ImGearMetadataFormats) 32 /*0x20*/, 32 /*0x20*/));
      unHdr.a().Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1901, (object) unHdr.fh.Id, (ImGearNativeDataTypes) 6, false));
      unHdr.a().Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1902, (object) unHdr.fh.Hdrsize, (ImGearNativeDataTypes) 4, false));
      unHdr.a().Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1903, (object) unHdr.fh.Hdrver, (ImGearNativeDataTypes) 4, false));
      unHdr.a().Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1904, (object) unHdr.fh.Imageid, (ImGearNativeDataTypes) 6, false));
      unHdr.a().Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1905, (object) unHdr.fh.Width, (ImGearNativeDataTypes) 4, false));
      unHdr.a().Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1906, (object) unHdr.fh.Height, (ImGearNativeDataTypes) 4, false));
      unHdr.a().Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1907, (object) unHdr.fh.Format, (ImGearNativeDataTypes) 4, false));
      unHdr.a().Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1908, (object) unHdr.fh.Bitsex, (ImGearNativeDataTypes) 2, false));
      unHdr.a().Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1909, (object) unHdr.fh.Color, (ImGearNativeDataTypes) 2, false));
      unHdr.a().Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1910, (object) unHdr.fh.Xres, (ImGearNativeDataTypes) 4, false));
      unHdr.a().Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1911, (object) unHdr.fh.Yres, (ImGearNativeDataTypes) 4, false));
      unHdr.a().Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1912, (object) unHdr.fh.Planes, (ImGearNativeDataTypes) 2, false));
      unHdr.a().Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1913, (object) unHdr.fh.Bitsperpix, (ImGearNativeDataTypes) 2, false));
      unHdr.a().Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1914, (object) unHdr.fh.Papersize, (ImGearNativeDataTypes) 4, false));
      unHdr.a().Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1915, (object) unHdr.fh.Datecreated, (ImGearNativeDataTypes) 6, false));
      unHdr.a().Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1916, (object) unHdr.fh.Datemod, (ImGearNativeDataTypes) 6, false));
      unHdr.a().Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1917, (object) unHdr.fh.Dateacc, (ImGearNativeDataTypes) 6, false));
      unHdr.a().Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1918, (object) unHdr.fh.Ioffset, (ImGearNativeDataTypes) 6, false));
      unHdr.a().Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1919, (object) unHdr.fh.Ilen, (ImGearNativeDataTypes) 6, false));
      unHdr.a().Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1920, (object) unHdr.fh.Coffset, (ImGearNativeDataTypes) 6, false));
      unHdr.a().Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1921, (object) unHdr.fh.Clen, (ImGearNativeDataTypes) 6, false));
      unHdr.a().Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1922, (object) unHdr.fh.Uoffset, (ImGearNativeDataTypes) 6, false));
      unHdr.a().Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1923, (object) unHdr.fh.Ulen, (ImGearNativeDataTypes) 6, false));
      unHdr.a().Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1924, (object) unHdr.fh.Doffset, (ImGearNativeDataTypes) 6, false));
      unHdr.a().Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 32 /*0x20*/, 1925, (object) unHdr.fh.Dlen, (ImGearNativeDataTypes) 6, false));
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
    ConversionResult preparedSaveParams = SavingParamsBuilder.a((ImGearPage) page, new ArrayList(), saveOptions, allocateBuffers);
    return preparedSaveParams;
  }

  public override bool CanBeDetected(EndianStream stream)
  {
    if (!stream.CheckLength(3L))
      return false;
    byte[] signature = stream.c(3);
    return AsciiConverter.a(3, signature, 0) == ".KF";
  }

  public override Codecs.FormatOptions GetOptions() => (Codecs.FormatOptions) new KfxFormatOptions();

  public override ImGearRasterPage CreatePage(FormatInfoBase header)
  {
    KfxHeader kfxHeader = (KfxHeader) header;
    int[] her = new int[1]{ 1 };
    ImGearRasterPage page = new ImGearRasterPage((int) kfxHeader.fh.Width, (int) kfxHeader.fh.Height, new ImGearColorSpace((ImGearColorSpaceIDs) 2), her, false);
    ImGearResolution imGearResolution = new ImGearResolution((ImGearResolutionUnits) 1);
    imGearResolution.XNumerator = (int) kfxHeader.fh.Xres;
    imGearResolution.YNumerator = (int) kfxHeader.fh.Yres;
    imGearResolution.XDenominator = imGearResolution.YDenominator = 1;
    page.DIB.ImageResolution = (IImGearResolution) imGearResolution;
    page.Metadata.Child = (ImGearMetadataNode) header.a();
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
    public override ImGearCompressions CommonCompression => (ImGearCompressions) 4;
  }

  public class KfxFormatOptions : Codecs.FormatOptions
  {
  }
}
