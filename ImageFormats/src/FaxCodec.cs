/*
 * Reads a single-page fax raster image. DecodeHeader reads a fixed 512-byte big-endian header,
 * builds a two-entry black and white palette, and optionally fills a metadata tree. CreatePage
 * allocates a 1-bit page sized from that header. DecodePixels then fills the page with a CCITT
 * decoder chosen by the header's Format byte. The FaxHeader returned by DecodeHeader is the state
 * passed to the other two calls, so it must be decoded first.
 */
using System.Collections;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageFormats
{
  internal partial class FaxCodec : RasterFormatBase
  {
    public FaxCodec() => this.RegisterFormat();

    /// <summary>
    /// The format holds one image, so the count is 1 whatever the stream or options.
    /// </summary>
    public override int GetPageCount(EndianStream stream, Codecs.FormatOptions frmtOptions) => 1;

    public override void DecodePixels(
      ImGearRasterPage page,
      EndianStream stream,
      FormatInfoBase header)
    {
      // The header must be the FaxHeader built by DecodeHeader; any other FormatInfoBase makes
      // this cast throw InvalidCastException.
      FaxCodec.FaxHeader faxHeader = (FaxCodec.FaxHeader) header;
      // Format 0 and Format 2 give 2, and every other value gives 1. For example, Format 1 gives
      // 1, which makes igLowResFirst false.
      int igHorzRes = (int) faxHeader.fh.Format == 0 ? 2 : ((int) faxHeader.fh.Format == 2 ? 2 : 1);
      bool igLowResFirst = igHorzRes == 1 ? false : true;
      FaxDecoder fax = new FaxDecoder(igLowResFirst, false);
      // Format 2 selects one-dimensional Group 3 decoding, matching the CCITT_G3 that
      // CommonCompression reports; every other Format is decoded as Group 4. Both write Height
      // rows straight into the page's DIB.
      if ((int) faxHeader.fh.Format == 2)
        fax.DecodeG31d(stream, 0, page.DIB, (int) faxHeader.fh.Height, 0, false, false, false);
      else
        fax.DecodeG4(stream, 0, page.DIB, (int) faxHeader.fh.Height, 0);
    }

    public override ImGearRasterPage CreatePage(
      FormatInfoBase header)
    {
      FaxCodec.FaxHeader faxHeader = (FaxCodec.FaxHeader) header;
      int[] channelDepths = new int[1]{ 1 };
      ImGearRasterPage page = new ImGearRasterPage((int) faxHeader.fh.Width, (int) faxHeader.fh.Height, new ImGearColorSpace(ImGearColorSpaceIDs.I), channelDepths, false);
      ImGearResolution igResolution = new ImGearResolution(ImGearResolutionUnits.INCHES);
      // DecodeHeader reads no resolution fields, so the resolution is left at 0/1 in both
      // directions; the denominator of 1 keeps the ratio defined.
      igResolution.XNumerator = igResolution.YNumerator = 0;
      igResolution.XDenominator = igResolution.YDenominator = 1;
      page.DIB.ImageResolution = (IImGearResolution) igResolution;
      // Attaches the header's metadata tree, which DecodeHeader fills only when readMetaData is
      // true.
      page.Metadata.Child = (ImGearMetadataNode) header.Metadata;
      return page;
    }

    public override FormatInfoBase DecodeHeader(
      EndianStream stream,
      int pageNum,
      bool readMetaData,
      Codecs.FormatOptions frmtOptions)
    {
      // Every multi-byte field is big-endian, so the byte order must be set before the first read.
      stream.ByteOrder = IGByteOrder.BIG_ENDIAN;
      FaxCodec.FaxHeader faxHeader = new FaxCodec.FaxHeader();
      // Fields are read in file order with no seeking, so this sequence is the layout. It has six
      // 16-bit fields, two single bytes (Comp and Format), seven more 16-bit fields, a 32-bit
      // BlockLen and a 480-byte string block, for 512 bytes in all. FileID is stored but not
      // compared with the detection signature.
      faxHeader.fh.FileID = stream.ReadInt16();
      faxHeader.fh.Yorg = stream.ReadInt16();
      faxHeader.fh.Xorg = stream.ReadInt16();
      faxHeader.fh.Height = stream.ReadInt16();
      faxHeader.fh.Width = stream.ReadInt16();
      faxHeader.fh.BitsPerPixel = stream.ReadInt16();
      faxHeader.fh.Comp = stream.ReadByte();
      faxHeader.fh.Format = stream.ReadByte();
      faxHeader.fh.CompVers = stream.ReadInt16();
      faxHeader.fh.Yaxis = stream.ReadInt16();
      faxHeader.fh.Xaxis = stream.ReadInt16();
      faxHeader.fh.BlockType = stream.ReadInt16();
      faxHeader.fh.DispMethod = stream.ReadInt16();
      faxHeader.fh.XSep = stream.ReadInt16();
      faxHeader.fh.YSep = stream.ReadInt16();
      faxHeader.fh.BlockLen = stream.ReadInt32();
      faxHeader.fh.String = stream.ReadBytes(480);
      // Index 0 is black and index 1 is white, with Reserved zeroed in both.
      faxHeader.Palette = new ImGearRGBQuad[2];
      faxHeader.Palette[0].Blue = faxHeader.Palette[0].Green = faxHeader.Palette[0].Red = (byte) 0;
      faxHeader.Palette[1].Blue = faxHeader.Palette[1].Green = faxHeader.Palette[1].Red = byte.MaxValue;
      faxHeader.Palette[0].Reserved = faxHeader.Palette[1].Reserved = (byte) 0;
      if (readMetaData)
      {
        // Each leaf stores one header field under a numeric tag with a declared native type. The
        // 480-byte block is passed through TextCodec.GetDefaultString before it is stored.
        faxHeader.Metadata = new ImGearMetadataTree(ImGearMetadataFormats.FMT_ZSIG, 33);
        ((FormatInfoBase) faxHeader).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf(ImGearMetadataFormats.FMT_ZSIG, 1104, (object) faxHeader.fh.BitsPerPixel, ImGearNativeDataTypes.INT32, false));
        ((FormatInfoBase) faxHeader).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf(ImGearMetadataFormats.FMT_ZSIG, 1114, (object) faxHeader.fh.BlockLen, ImGearNativeDataTypes.UINT32, false));
        ((FormatInfoBase) faxHeader).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf(ImGearMetadataFormats.FMT_ZSIG, 1106, (object) faxHeader.fh.Format, ImGearNativeDataTypes.UINT16, false));
        ((FormatInfoBase) faxHeader).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf(ImGearMetadataFormats.FMT_ZSIG, 1105, (object) faxHeader.fh.Comp, ImGearNativeDataTypes.UINT16, false));
        ((FormatInfoBase) faxHeader).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf(ImGearMetadataFormats.FMT_ZSIG, 1107, (object) faxHeader.fh.CompVers, ImGearNativeDataTypes.INT32, false));
        ((FormatInfoBase) faxHeader).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf(ImGearMetadataFormats.FMT_ZSIG, 1111, (object) faxHeader.fh.DispMethod, ImGearNativeDataTypes.INT32, false));
        ((FormatInfoBase) faxHeader).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf(ImGearMetadataFormats.FMT_ZSIG, 1110, (object) faxHeader.fh.BlockType, ImGearNativeDataTypes.INT32, false));
        ((FormatInfoBase) faxHeader).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf(ImGearMetadataFormats.FMT_ZSIG, 1115, (object) TextCodec.GetDefaultString(faxHeader.fh.String.Length, faxHeader.fh.String, 0), ImGearNativeDataTypes.RAW_DATA, false));
        ((FormatInfoBase) faxHeader).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf(ImGearMetadataFormats.FMT_ZSIG, 1109, (object) faxHeader.fh.Xaxis, ImGearNativeDataTypes.INT32, false));
        ((FormatInfoBase) faxHeader).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf(ImGearMetadataFormats.FMT_ZSIG, 1108, (object) faxHeader.fh.Yaxis, ImGearNativeDataTypes.INT32, false));
        ((FormatInfoBase) faxHeader).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf(ImGearMetadataFormats.FMT_ZSIG, 1101, (object) faxHeader.fh.Xorg, ImGearNativeDataTypes.INT32, false));
        ((FormatInfoBase) faxHeader).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf(ImGearMetadataFormats.FMT_ZSIG, 1100, (object) faxHeader.fh.Yorg, ImGearNativeDataTypes.INT32, false));
        ((FormatInfoBase) faxHeader).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf(ImGearMetadataFormats.FMT_ZSIG, 1113, (object) faxHeader.fh.YSep, ImGearNativeDataTypes.INT32, false));
        ((FormatInfoBase) faxHeader).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf(ImGearMetadataFormats.FMT_ZSIG, 1112, (object) faxHeader.fh.XSep, ImGearNativeDataTypes.INT32, false));
      }
      return (FormatInfoBase) faxHeader;
    }

    public override ConversionResult PrepareSavingParams(
      ImGearRasterPage page,
      Codecs.FormatOptions frmtOptions,
      ImGearCompressions compression,
      ImGearSaveOptions saveOptions,
      bool allocateBuffers)
    {
      ArrayList additionalConversionRules = new ArrayList();
      // This single extra rule asks for a 1-bit RGB pixel format and is handed to
      // RasterConversion.PrepareForSave along with the save options.
      additionalConversionRules.Add((object) new PixelFormat(ImGearColorSpaceIDs.RGB, 1, 0, (object) null));
      ConversionResult savingParams = RasterConversion.PrepareForSave((ImGearPage) page, additionalConversionRules, saveOptions, allocateBuffers);
      return savingParams;
    }

    public override bool CanBeDetected(EndianStream stream)
    {
      // A stream shorter than two bytes cannot hold the signature, so it is rejected before any
      // read.
      if (!stream.CheckLength(2L))
        return false;
      byte[] signature = stream.ReadBytes(2);
      // Both bytes must equal 220. The check reads from the current position and advances the
      // stream by two.
      return (int) signature[0] == 220 && (int) signature[1] == 220;
    }

    public override Codecs.FormatOptions GetOptions()
    {
      // Each call returns a new FaxOptions, which has no members of its own.
      FaxCodec.FaxOptions options = new FaxCodec.FaxOptions();
      return (Codecs.FormatOptions) options;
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

    public partial class FaxHeader : FormatInfoBase
    {
      /// <summary>
      /// Format 2 maps to CCITT_G3 and every other value maps to CCITT_G4, the same split that
      /// DecodePixels uses to pick a decoder.
      /// </summary>
      public override ImGearCompressions CommonCompression => (int) this.fh.Format == 2 ? ImGearCompressions.CCITT_G3 : ImGearCompressions.CCITT_G4;
    }

    public class FaxOptions : Codecs.FormatOptions
    {
    }
  }
}
