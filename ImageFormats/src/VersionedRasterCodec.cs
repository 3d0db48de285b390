/*
 * Reads a single-page bilevel raster whose 32-byte header is validated by XOR-ing its words.
 * CanBeDetected accepts either of two leading key pairs. DecodeHeader rereads from offset 0,
 * checks that the 13 checksummed words XOR to zero, and sets Version 1 or 2 from the keys. Version
 * 1 rows are stored raw. Version 2 stores a table of per-row packed lengths, and each row is
 * expanded with DecompressRow. CreatePage fixes the resolution at 300, and DecodePixels turns
 * every row into RowRuns. The header's Version also drives CommonCompression.
 */
using System.Collections;
using App.Metadata;
using Codecs;
using ImageGear.Core;
using ImageGear.Formats;

#nullable disable
namespace ImageFormats;

internal partial class VersionedRasterCodec : RasterFormatBase
{
  public override ConversionResult PrepareSavingParams(
    ImGearRasterPage page,
    Codecs.FormatOptions frmtOptions,
    ImGearCompressions compression,
    ImGearSaveOptions saveOptions,
    bool allocateBuffers)
  {
    // Passes one PixelFormat entry as the only target format for saving.
    ConversionResult preparedSaveParams = RasterConversion.PrepareForSave((ImGearPage) page, new ArrayList()
    {
      (object) new PixelFormat((ImGearColorSpaceIDs) 2, 8, 0, (object) null)
    }, saveOptions, allocateBuffers);
    return preparedSaveParams;
  }

  public VersionedRasterCodec() => this.RegisterFormat();

  public override ImGearRasterPage CreatePage(FormatInfoBase formatHeader)
  {
    VersionedHeader header = (VersionedHeader) formatHeader;
    ImGearRasterPage page = null;
    ImGearResolution imGearResolution = new ImGearResolution((ImGearResolutionUnits) 2);
    // The resolution is always 300/1 in unit code 2; the header's aspect and printer fields are
    // not used here.
    imGearResolution.XNumerator = imGearResolution.YNumerator = 300;
    imGearResolution.XDenominator = imGearResolution.YDenominator = 1;
    int[] her = new int[1]{ 1 };
    // Width and Height come straight from the header words and feed a single one-bit channel.
    page = new ImGearRasterPage(header.a.Width, header.a.Height, new ImGearColorSpace((ImGearColorSpaceIDs) 2), her, false);
    page.DIB.ImageResolution = (IImGearResolution) imGearResolution;
    page.Metadata.Child = (ImGearMetadataNode) ((FormatInfoBase) header).Metadata;
    return page;
  }

  public override bool CanBeDetected(EndianStream igStream)
  {
    // Fewer than 4 bytes returns false without reading.
    if (!igStream.CheckLength(4L))
      return false;
    igStream.ByteOrder = (IGByteOrder) 0;
    short key1 = igStream.ReadInt16();
    short key2 = igStream.ReadInt16();
    // Matches either the literal key pair or the pair held in fields c and d; both keys must match
    // together.
    return key1 == (short) 24900 && key2 == (short) 19822 || key1 == c && key2 == d;
  }

  public override FormatInfoBase DecodeHeader(
    EndianStream igStream,
    int PageNum,
    bool ReadMetaData,
    Codecs.FormatOptions frmtOptions)
  {
    int checksum;
    short[] padding = new short[3];
    VersionedHeader unHdr = new VersionedHeader();
    // Rewinds to offset 0, so the bytes that CanBeDetected consumed are read again here.
    igStream.Seek(0L, (IGSeekOrigin) 0);
    unHdr.a.Key1 = igStream.ReadInt16();
    // checksum accumulates the XOR of each word as it is read.
    checksum = unHdr.a.Key1;
    unHdr.a.Key2 = igStream.ReadInt16();
    checksum ^= unHdr.a.Key2;
    unHdr.a.Width = igStream.ReadInt16();
    checksum ^= unHdr.a.Width;
    unHdr.a.Height = igStream.ReadInt16();
    checksum ^= unHdr.a.Height;
    unHdr.a.XARBitmap = igStream.ReadInt16();
    checksum ^= unHdr.a.XARBitmap;
    unHdr.a.YARBitmap = igStream.ReadInt16();
    checksum ^= unHdr.a.YARBitmap;
    unHdr.a.XARPrinter = igStream.ReadInt16();
    checksum ^= unHdr.a.XARPrinter;
    unHdr.a.YARPrinter = igStream.ReadInt16();
    checksum ^= unHdr.a.YARPrinter;
    unHdr.a.PrinterWidth = igStream.ReadInt16();
    checksum ^= unHdr.a.PrinterWidth;
    unHdr.a.PrinterHeight = igStream.ReadInt16();
    checksum ^= unHdr.a.PrinterHeight;
    unHdr.a.XAspectCorr = igStream.ReadInt16();
    checksum ^= unHdr.a.XAspectCorr;
    unHdr.a.YAspectCorr = igStream.ReadInt16();
    checksum ^= unHdr.a.YAspectCorr;
    unHdr.a.Checksum = igStream.ReadInt16();
    // Because the stored Checksum is XOR-ed in as well, a valid header stores the XOR of the 12
    // words before it. If those XOR to 0x0150, Checksum must be 0x0150 so the total becomes 0.
    checksum ^= unHdr.a.Checksum;
    // The three padding words are not checksummed. The header ends after 16 words (32 bytes),
    // where the row data or length table begins.
    padding[0] = igStream.ReadInt16();
    padding[1] = igStream.ReadInt16();
    padding[2] = igStream.ReadInt16();
    unHdr.a.Padding = padding;
    // A nonzero result throws nothing. Version and Metadata are simply left unset, and the header
    // is still returned.
    if (checksum == 0)
    {
      // Any key pair other than the literal one, including the c/d pair, yields Version 2.
      if (unHdr.a.Key1 == (short) 24900 && unHdr.a.Key2 == (short) 19822)
        unHdr.a.Version = 1;
      else
        unHdr.a.Version = 2;
      // Adds 14 leaves, ids 1800 to 1813. Padding is stored as the whole array with type code 3.
      if (ReadMetaData)
      {
        ((FormatInfoBase) unHdr).Metadata = new ImGearMetadataTree((ImGearMetadataFormats) 9, 9);
        ((FormatInfoBase) unHdr).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 9, 1800, (object) unHdr.a.Key1, (ImGearNativeDataTypes) 6, false));
        ((FormatInfoBase) unHdr).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 9, 1801, (object) unHdr.a.Key2, (ImGearNativeDataTypes) 6, false));
        ((FormatInfoBase) unHdr).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 9, 1802, (object) unHdr.a.Width, (ImGearNativeDataTypes) 6, false));
        ((FormatInfoBase) unHdr).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 9, 1803, (object) unHdr.a.Height, (ImGearNativeDataTypes) 6, false));
        ((FormatInfoBase) unHdr).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 9, 1804, (object) unHdr.a.XARBitmap, (ImGearNativeDataTypes) 6, false));
        ((FormatInfoBase) unHdr).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 9, 1805, (object) unHdr.a.YARBitmap, (ImGearNativeDataTypes) 6, false));
        ((FormatInfoBase) unHdr).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 9, 1806, (object) unHdr.a.XARPrinter, (ImGearNativeDataTypes) 6, false));
        ((FormatInfoBase) unHdr).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 9, 1807, (object) unHdr.a.YARPrinter, (ImGearNativeDataTypes) 6, false));
        ((FormatInfoBase) unHdr).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 9, 1808, (object) unHdr.a.PrinterWidth, (ImGearNativeDataTypes) 6, false));
        ((FormatInfoBase) unHdr).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 9, 1809, (object) unHdr.a.PrinterHeight, (ImGearNativeDataTypes) 6, false));
        ((FormatInfoBase) unHdr).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 9, 1810, (object) unHdr.a.XAspectCorr, (ImGearNativeDataTypes) 6, false));
        ((FormatInfoBase) unHdr).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 9, 1811, (object) unHdr.a.YAspectCorr, (ImGearNativeDataTypes) 6, false));
        ((FormatInfoBase) unHdr).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 9, 1812, (object) unHdr.a.Checksum, (ImGearNativeDataTypes) 6, false));
        ((FormatInfoBase) unHdr).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf((ImGearMetadataFormats) 9, 1813, (object) unHdr.a.Padding, (ImGearNativeDataTypes) 3, false));
      }
    }
    return (FormatInfoBase) unHdr;
  }

  public override Codecs.FormatOptions GetOptions() => (Codecs.FormatOptions) null;

  public override int GetPageCount(EndianStream Stream, Codecs.FormatOptions FrmtOptions) => 1;

  public override void WritePage(
    ImGearRasterPage page,
    EndianStream Stream,
    int PageNum,
    ImGearCompressions Compression,
    ImGearSavingModes SaveMode,
    ImGearSaveOptions saveOptions,
    Codecs.FormatOptions frmtOptions)
  {
  }

  /// <summary>
  /// Expands one packed row into exactly count bytes. A zero byte starts a run of the form 0,
  /// length, value, repeated length times. Any other byte is a literal count followed by that many
  /// bytes. Example: {0,5,0xFF,2,0x12,0x34} with count 7 gives five 0xFF then 0x12,0x34. Decoding
  /// stops early on exhausted input or on a run or literal that would overflow the output, leaving
  /// the unwritten tail as zeros.
  /// </summary>
  private byte[] DecompressRow(byte[] source, int count)
  {
    byte[] result = new byte[count];
    int srcIndex = 0;
    int dstIndex = 0;
    int remaining = source.Length;
    while (count > 0)
    {
      if (remaining == 0)
        break;
      if ((int) source[srcIndex] == 0)
      {
        // A run needs 3 bytes; fewer left ends decoding.
        if (remaining < 3)
          break;
        remaining -= 3;
        byte runLength = source[++srcIndex];
        byte value = source[++srcIndex];
        // A run longer than the space left is dropped whole, not truncated.
        if ((int) runLength > count)
          break;
        for (int i = 0; i < (int) runLength; ++i)
          result[dstIndex++] = value;
        count -= (int) runLength;
        ++srcIndex;
      }
      else
      {
        byte literalLength = source[srcIndex++];
        // The literal must fit in the output, and its count byte plus data must fit in the input
        // still unread.
        if ((int) literalLength > count || (int) literalLength + 1 > remaining)
          break;
        for (int i = 0; i < (int) literalLength; ++i)
          result[dstIndex++] = source[srcIndex++];
        count -= (int) literalLength;
        remaining -= (int) literalLength + 1;
      }
    }
    return result;
  }

  public override void DecodePixels(ImGearRasterPage igPage, EndianStream igStream, FormatInfoBase UniHdr)
  {
    VersionedHeader header = (VersionedHeader) UniHdr;
    // A negative stored height gives zero rows.
    int height = header.a.Height > (short) 0 ? (int) header.a.Height : 0;
    short[] rowLengths = new short[height];
    // Rounds the bit width up to whole bytes: width 1700 at depth 1 gives (1707 & -8) >> 3 = 213.
    int rowBytes = (igPage.DIB.Width * igPage.DIB.BitDepth + 7 & -8) >> 3;
    // Version 2 puts a table of Height Int16 packed lengths before all row data, so the whole
    // table is read first.
    if ((int) header.a.Version == 2)
    {
      for (int index = 0; index < height; ++index)
        rowLengths[index] = igStream.ReadInt16();
    }
    RunLengthDib dib = (RunLengthDib) igPage.DIB;
    int[] palette = PixelStorage.b(((ImGearDIB) dib).Width);
    for (int index = 0; index < height; ++index)
    {
      byte[] row;
      if ((int) header.a.Version == 2)
      {
        // A negative packed length is read as 0, which gives an all-zero row.
        int packedLength = rowLengths[index] < (short) 0 ? 0 : (int) rowLengths[index];
        byte[] packed = new byte[packedLength];
        igStream.Read(packed, 0, packedLength);
        row = new byte[rowBytes];
        // DecompressRow always returns rowBytes bytes, padding short input with zeros.
        row = this.DecompressRow(packed, rowBytes);
      }
      else
      {
        // Any Version other than 2, including an unset one after a failed checksum, reads rows
        // uncompressed.
        row = new byte[rowBytes];
        igStream.Read(row, 0, rowBytes);
      }
      PixelStorage.a(row, 0, palette, ((ImGearDIB) dib).Width);
      // The cast at the top requires the page's DIB to be a RunLengthDib, or it throws.
      dib.RowRuns[index] = PixelStorage.CompactRow(palette);
    }
  }

  private partial class VersionedHeader : FormatInfoBase
  {
    public override ImGearCompressions CommonCompression
    {
      get
      {
        ImGearCompressions commonCompression = (ImGearCompressions) 0;
        // Version 1 reports compression code 1 and Version 2 code 8. Any other value, such as
        // after a failed checksum, reports 0.
        switch ((int) this.a.Version)
        {
          case 1:
            commonCompression = (ImGearCompressions) 1;
            break;
          case 2:
            commonCompression = (ImGearCompressions) 8;
            break;
        }
        return commonCompression;
      }
    }
  }

  private class VersionedFormatOptions : Codecs.FormatOptions
  {
  }
}
