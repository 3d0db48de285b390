/*
 * Reads and writes raster images stored as big-endian chunk streams, in which each image row holds
 * the bits of one bitplane after another. Reading starts with CanBeDetected and DecodeHeader.
 * DecodeHeader walks the chunks through ReadForm or ReadChunkList into IffHeader.ParseChunks,
 * which fills Bmhd, BodyChunk, ViewModeChunk and Palette and records the body offset of the
 * requested page. CreatePage then picks a pixel layout from the plane count and view mode and
 * stores the matching row decoder in header.Decoder, so it must run on the same header before
 * DecodePixels seeks to the body and calls that decoder. WritePage emits the header and the pixel
 * data, then seeks back to patch the form and body size fields. GetPageCount reuses the same chunk
 * walk to count body chunks.
 */
using ImageGear.Core;
using ImageGear.Formats;
using System;
using System.Text;
using App.Metadata;
using Codecs;

namespace ImageFormats
{
  internal partial class IffFormat : RasterFormatBase
  {
    /// <summary>
    /// Calls Initialize and then InitializeOptions; the latter has an empty body, so construction
    /// does nothing beyond Initialize.
    /// </summary>
    public IffFormat()
    {
      this.Initialize();
      this.InitializeOptions();
    }

    /// <summary>
    /// Chooses the destination pixel layout and row decoder from the plane count in the parsed
    /// header, then builds an empty page of Bmhd.wide by Bmhd.high. The tests run in order and the
    /// first match wins. The view-mode case is checked before the plane ranges so that 6 or 8
    /// planes can become 24-bit RGB instead of 8-bit values. Otherwise 1 plane gives 1 bit per
    /// pixel, up to 4 planes give 4 bits, up to 8 give 8 bits and up to 24 give three 8-bit
    /// channels. DecodePixels later invokes the decoder stored in header.
    /// </summary>
    public override ImGearRasterPage CreatePage(FormatInfoBase formatHeader)
    {
      // The cast requires the header object produced by this format's DecodeHeader; any other
      // FormatInfoBase type makes it throw InvalidCastException.
      IffFormat.IffHeader header = (IffFormat.IffHeader) formatHeader;
      int[] igBitsPerPixels = (int[]) null;
      ImGearRasterPage igPage = null;
      // Grayscale is only a starting value; each branch that sets igBitsPerPixels also sets its
      // own color space.
      ImGearColorSpace igColorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.Grayscale);
      uint planes = header.Bmhd.planes;
      // Bit 2048 of the view mode selects DecodeHam only together with 6 or 8 planes. With that
      // bit set and, say, 5 planes, the plane ranges below decide instead, and 5 planes lead to
      // DecodeIndexed8.
      if (((int) header.ViewModeChunk.view_mode & 2048) > 0 && (planes == 6U || planes == 8U))
      {
        // DecodeHam always writes three 8-bit channels, whatever the plane count.
        igBitsPerPixels = new int[3]{ 8, 8, 8 };
        igColorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.RGB);
        header.Decoder = new IffFormat.PixelDecoder(this.DecodeHam);
      }
      else if (planes == 1U)
      {
        igBitsPerPixels = new int[1]{ 1 };
        igColorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.Grayscale);
        // DecodeBilevel casts the page DIB to RunLengthDib, so the page built below for one bit
        // per pixel has to use that DIB type.
        header.Decoder = new IffFormat.PixelDecoder(this.DecodeBilevel);
      }
      else if (planes <= 4U)
      {
        // Two to four planes are packed two pixels per byte; DecodeNibbles places each pixel's
        // plane bits in one nibble.
        igBitsPerPixels = new int[1]{ 4 };
        igColorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.Grayscale);
        header.Decoder = new IffFormat.PixelDecoder(this.DecodeNibbles);
      }
      else if (planes <= 8U)
      {
        // Five to eight planes give one byte per pixel, with one bit per plane.
        igBitsPerPixels = new int[1]{ 8 };
        igColorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.Grayscale);
        header.Decoder = new IffFormat.PixelDecoder(this.DecodeIndexed8);
      }
      else if (planes <= 24U)
      {
        // Nine to twenty-four planes are spread across three bytes per pixel by DecodeTrueColor;
        // counts below 24 leave the upper bits zero.
        igBitsPerPixels = new int[3]{ 8, 8, 8 };
        igColorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.RGB);
        header.Decoder = new IffFormat.PixelDecoder(this.DecodeTrueColor);
      }
      // igBitsPerPixels stays null only when no branch matched, which with the tests above means
      // more than 24 planes; that case reports INVALID_HEADER_FOR_FORMAT instead of building a
      // page.
      if (igBitsPerPixels != null)
      {
        // Width and height are the header chunk values, which DecodeHeader already rejected when
        // zero.
        igPage = new ImGearRasterPage((int) header.Bmhd.wide, (int) header.Bmhd.high, igColorSpace, igBitsPerPixels, false);
        // Resolution holds the aspect ratio that DecodeHeader derived from bXAspt and bYAspt.
        igPage.DIB.ImageResolution = (IImGearResolution) header.Resolution;
        // Attaches the tree that DecodeHeader built when ReadMetaData was true, so reading
        // metadata back needs the same header object.
        igPage.Metadata.Child = (ImGearMetadataNode) formatHeader.Metadata;
      }
      else
        ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "The image has invalid bit count.");
      return igPage;
    }

    /// <summary>
    /// Identifies the format from its first bytes. At least 4 bytes must exist, and the first
    /// 32-bit big-endian value must be one of the two signatures that DecodeHeader also accepts;
    /// then up to 256 following bytes are scanned. Detection succeeds only if one of those bytes is
    /// above 127, so a stream with a valid signature whose next 256 bytes are all 127 or less is
    /// reported as not detected.
    /// </summary>
    public override bool CanBeDetected(EndianStream stream)
    {
      bool flag = false;
      // Without 4 bytes the signature cannot be read, so the method answers false before touching
      // the byte order.
      if (!stream.CheckLength(4L))
        return flag;
      bool flag1 = true;
      // Set before the read so the signature is compared in big-endian order; DecodeHeader and
      // GetPageCount make the same setting.
      stream.ByteOrder = IGByteOrder.BIG_ENDIAN;
      switch (stream.ReadInt32())
      {
        case 1179603533:
        case 1279852544:
          if (flag1)
          {
            // The scan stops at the first byte above 127, so it consumes between 1 and 256 bytes
            // after the signature.
            for (int index = 0; index < 256; ++index)
            {
              if (stream.ReadByte() > 127)
              {
                flag = true;
                break;
              }
            }
            break;
          }
          break;
      }
      return flag;
    }

    /// <summary>
    /// Builds an IffHeader for one page. The first 32-bit value selects either a single form
    /// (ReadForm) or a list of forms (ReadChunkList). Both feed ParseChunks, which stores the body
    /// offset for the page index passed in. The method then rejects zero dimensions, optionally
    /// builds a metadata tree from the header chunk and the view mode, and turns the aspect bytes
    /// into a unit-less resolution. Any other signature reports INVALID_HEADER_FOR_FORMAT.
    /// </summary>
    public override FormatInfoBase DecodeHeader(
      EndianStream stream,
      int PageNum,
      bool ReadMetaData,
      Codecs.FormatOptions frmtOptions)
    {
      // ParseChunks counts PageNum down once per body chunk and records the body offset when it
      // reaches 0, so the copy keeps the caller's value intact. For PageNum 1, the first body sees
      // 1 and moves it to 0, and the second body's data offset is the one kept.
      int PageNum1 = PageNum;
      stream.ByteOrder = IGByteOrder.BIG_ENDIAN;
      IffFormat.IffHeader formatHeader = new IffFormat.IffHeader();
      // The stream must be positioned at the very start, since this read is taken as the
      // signature.
      switch (stream.ReadInt32())
      {
        case 1179603533:
          formatHeader.ReadForm(stream, ref PageNum1);
          break;
        case 1279852544:
          formatHeader.ReadChunkList(stream, ref PageNum1);
          break;
        default:
          ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "The image has invalid header.");
          break;
      }
      // A width or height of 0 reports INVALID_HEADER_FOR_FORMAT before any metadata or resolution
      // is set up.
      if ((int) formatHeader.Bmhd.wide == 0 || (int) formatHeader.Bmhd.high == 0)
        ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Image Width or Height is 0.");
      // The tree uses tag 37 in the ImGearIFF format, which is the pair ApplyMetadata checks for.
      // Leaves use tags 0 to 6 for width, height, origin, planes, mask and compression; 8 and 9
      // for the page size; 10 for the view mode; 11 for the transparent color; and 12 and 13 for
      // the aspect bytes. No leaf uses tag 7. Plane count, mask, compression and aspect bytes are
      // labelled STRING and the rest INT32 or UINT32, and only the compression leaf passes false
      // as its last argument.
      if (ReadMetaData)
      {
        ((FormatInfoBase) formatHeader).Metadata = new ImGearMetadataTree(ImGearMetadataFormats.ImGearIFF, 37);
        ((FormatInfoBase) formatHeader).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIFF, 0, (object) formatHeader.Bmhd.wide, ImGearNativeDataTypes.INT32, true));
        ((FormatInfoBase) formatHeader).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIFF, 1, (object) formatHeader.Bmhd.high, ImGearNativeDataTypes.INT32, true));
        ((FormatInfoBase) formatHeader).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIFF, 2, (object) formatHeader.Bmhd.xorg, ImGearNativeDataTypes.INT32, true));
        ((FormatInfoBase) formatHeader).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIFF, 3, (object) formatHeader.Bmhd.yorg, ImGearNativeDataTypes.INT32, true));
        ((FormatInfoBase) formatHeader).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIFF, 4, (object) formatHeader.Bmhd.planes, ImGearNativeDataTypes.STRING, true));
        ((FormatInfoBase) formatHeader).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIFF, 5, (object) formatHeader.Bmhd.mask, ImGearNativeDataTypes.STRING, true));
        ((FormatInfoBase) formatHeader).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIFF, 6, (object) formatHeader.Bmhd.compression, ImGearNativeDataTypes.STRING, false));
        ((FormatInfoBase) formatHeader).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIFF, 11, (object) formatHeader.Bmhd.wTranspColor, ImGearNativeDataTypes.INT32, true));
        ((FormatInfoBase) formatHeader).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIFF, 12, (object) formatHeader.Bmhd.bXAspt, ImGearNativeDataTypes.STRING, true));
        ((FormatInfoBase) formatHeader).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIFF, 13, (object) formatHeader.Bmhd.bYAspt, ImGearNativeDataTypes.STRING, true));
        ((FormatInfoBase) formatHeader).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIFF, 8, (object) formatHeader.Bmhd.pagew, ImGearNativeDataTypes.INT32, true));
        ((FormatInfoBase) formatHeader).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIFF, 9, (object) formatHeader.Bmhd.pageh, ImGearNativeDataTypes.INT32, true));
        ((FormatInfoBase) formatHeader).Metadata.Children.Add((ImGearMetadataNode) new ImGearMetadataLeaf(ImGearMetadataFormats.ImGearIFF, 10, (object) formatHeader.ViewModeChunk.view_mode, ImGearNativeDataTypes.UINT32, true));
      }
      // The aspect values only give a ratio, so the units are NO_ABS. With bXAspt 10 and bYAspt
      // 11, the resolution becomes 10/1 horizontally and 11/1 vertically.
      formatHeader.Resolution.Units = ImGearResolutionUnits.NO_ABS;
      formatHeader.Resolution.XNumerator = (int) formatHeader.Bmhd.bXAspt;
      formatHeader.Resolution.YNumerator = (int) formatHeader.Bmhd.bYAspt;
      formatHeader.Resolution.XDenominator = formatHeader.Resolution.YDenominator = 1;
      return (FormatInfoBase) formatHeader;
    }

    /// <summary>
    /// Returns null: the format exposes no options, and IffOptions is never created here.
    /// </summary>
    public override Codecs.FormatOptions GetOptions() => (Codecs.FormatOptions) null;

    /// <summary>
    /// Counts the body chunks by running the same chunk walk as DecodeHeader with a page index that
    /// starts at short.MaxValue (32767). ParseChunks lowers the index once per body chunk, so three
    /// body chunks leave 32764 and the method returns 32767 - 32764 = 3. Because the index only
    /// reaches 0 at the 32768th body, the walk records a body offset only from that body onward.
    /// </summary>
    public override int GetPageCount(EndianStream Stream, Codecs.FormatOptions FrmtOptions)
    {
      // Set before the signature read so it matches the values DecodeHeader checks.
      Stream.ByteOrder = IGByteOrder.BIG_ENDIAN;
      uint num = (uint) Stream.ReadInt32();
      IffFormat.IffHeader header = new IffFormat.IffHeader();
      int PageNum = (int) short.MaxValue;
      switch (num)
      {
        case 1179603533:
          header.ReadForm(Stream, ref PageNum);
          break;
        case 1279852544:
          header.ReadChunkList(Stream, ref PageNum);
          break;
        default:
          ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "The image has invalid header.");
          break;
      }
      return 32767 - PageNum;
    }

    /// <summary>
    /// Writes one page. It gets converted saving parameters, writes the header chunks with
    /// IffHeader.WriteHeader and writes the pixel rows with WriteImageData. It then goes back to
    /// fill in two size fields whose final values are only known once the pixel data is written.
    /// WriteHeader returns the stream positions of the form size field and the body size field
    /// through the two ref arguments. The stream must allow seeking backwards, and the method ends
    /// positioned just after the body size field rather than at the end of the data.
    /// </summary>
    public override void WritePage(
      ImGearRasterPage page,
      EndianStream stream,
      int pageNum,
      ImGearCompressions compression,
      ImGearSavingModes saveMode,
      ImGearSaveOptions saveOptions,
      Codecs.FormatOptions frmtOptions)
    {
      // The conversion result is disposed when the using block ends, after all pixel data has been
      // written from it.
      using (ConversionResult savingParams = this.GetSavingParams(page, frmtOptions, compression, saveOptions))
      {
        // A null result means the page cannot be converted to something this format and
        // compression can store. It is reported as VALUES_ARE_INCOMPATIBLE, with 37 and the
        // requested compression as extra arguments.
        if (savingParams == null)
          ImGearException.ThrowError(ImGearErrorCodes.VALUES_ARE_INCOMPATIBLE, "The image is incompatible with the output format and/or compression.", 37, (int) compression);
        // Every size field and chunk id is written big-endian.
        stream.ByteOrder = IGByteOrder.BIG_ENDIAN;
        long formSizePosition = 0;
        long bodySizePosition = 0;
        // The page constructor copies the page dimensions into the header chunk before WriteHeader
        // writes it.
        IffFormat.IffHeader header = new IffFormat.IffHeader(page);
        header.WriteHeader(page, compression, savingParams, stream, ref formSizePosition, ref bodySizePosition);
        this.WriteImageData(header, page, stream, savingParams, compression);
        // The body length is everything written after the body size field, less the 4 bytes of
        // that field itself. If bodySizePosition is 100 and the stream ends at 1104, the body
        // holds 1104 - 100 - 4 = 1000 bytes.
        int Count = (int) ((ulong) stream.Position - (ulong) bodySizePosition - 4UL);
        // The body length is added to whatever FormSize WriteHeader left, before the total is
        // patched in.
        header.FormSize += (uint) Count;
        // Both fields are patched after the data is written because their values depend on how
        // many bytes the rows took, which varies with compression.
        stream.Seek(formSizePosition, IGSeekOrigin.BEGIN);
        stream.WriteUInt32(header.FormSize);
        stream.Seek(bodySizePosition, IGSeekOrigin.BEGIN);
        stream.WriteInt32(Count);
      }
    }

    /// <summary>
    /// Has an empty body; the format keeps no options to set up.
    /// </summary>
    private void InitializeOptions()
    {
    }

    /// <summary>
    /// Gives the row length in bytes for width pixels at bitDepth bits, rounded up to a multiple of
    /// 32 bits. For width 10 at 24 bits: 240 bits, plus 31 is 271, masked to 256, giving 32 bytes.
    /// </summary>
    private static int GetStride(int width, int bitDepth) => (width * bitDepth + 31 & -32) >> 3;

    /// <summary>
    /// Decodes one-plane rows into run lists for a RunLengthDib. Each stored row is rowBytes long,
    /// and compressed rows are expanded by ByteOrderRunLengthDecoder. The row bits are then turned
    /// into runs, compacted and stored in RowRuns for that row.
    /// </summary>
    private void DecodeBilevel(ImGearRasterPage page, EndianStream stream, IffFormat.IffHeader header)
    {
      RunLengthDib dib = (RunLengthDib) page.DIB;
      // Each plane row is padded to whole 16-bit words: width 20 gives (35 >> 4) * 2 = 4 bytes,
      // and width 16 gives 2.
      int rowBytes = (header.Bmhd.wide + 15 >> 4) * 2;
      // The buffer uses the 4-byte-aligned DIB stride; since the page width came from Bmhd.wide,
      // it is never shorter than rowBytes.
      byte[] row = new byte[IffFormat.GetStride(((ImGearDIB) dib).Width, 1)];
      RowDecoder decoder = new ByteOrderRunLengthDecoder(false);
      // One run buffer sized for the page width is reused for every row.
      int[] runs = PixelStorage.CreateRunBuffer(((ImGearDIB) dib).Width);
      for (int y = 0; y < ((ImGearDIB) dib).Height; ++y)
      {
        // Only a compression byte of exactly 1 selects the run-length path; every other value
        // reads the row as stored. Each decoder below makes the same test.
        if (header.Bmhd.compression == (byte) 1)
          decoder.ReadAndDecodeRow(stream, row, 0, rowBytes);
        else
          row = stream.ReadBytes(rowBytes);
        PixelStorage.a(row, 0, runs, ((ImGearDIB) dib).Width);
        dib.RowRuns[y] = PixelStorage.CompactRow(runs);
      }
    }

    /// <summary>
    /// Decodes 2 to 4 planes into 4-bit pixels, two per output byte. For each pixel pair it takes
    /// bit `bit` of every plane byte for the left pixel and bit `bit + 1` for the right pixel,
    /// placing plane p at bit p + 4 or bit p of the output byte. With 2 planes, plane 0 byte
    /// 0b10xxxxxx and plane 1 byte 0b11xxxxxx, the left pixel gives 0x30, the right gives 0x02, and
    /// the output byte is 0x32.
    /// </summary>
    private void DecodeNibbles(ImGearRasterPage page, EndianStream stream, IffFormat.IffHeader header)
    {
      ArrayDIB dib = (ArrayDIB) page.DIB;
      int width = ((ImGearDIB) dib).Width;
      // length is the packed 4-bit DIB stride, used as the size of the scratch output row.
      int length = IffFormat.GetStride(width, ((ImGearDIB) dib).BitDepth);
      int rowBytes = (header.Bmhd.wide + 15 >> 4) * 2;
      int planes = (int) header.Bmhd.planes;
      byte[] planeBytes = new byte[planes];
      // A stored row holds all planes one after another, plane p starting at p * rowBytes, so
      // rowLength covers every plane of one image row.
      int rowLength = rowBytes * planes;
      byte[] row = new byte[rowLength];
      byte[] pixels = new byte[length];
      RowDecoder decoder = new ByteOrderRunLengthDecoder(false);
      for (int y = 0; y < ((ImGearDIB) dib).Height; ++y)
      {
        if (header.Bmhd.compression == (byte) 1)
          decoder.ReadAndDecodeRow(stream, row, 0, rowLength);
        else
          row = stream.ReadBytes(rowLength);
        byte[] source = row;
        // Loads byte 0 of every plane before the pixel loop; later bytes are loaded when bit
        // reaches 8.
        for (int plane = 0; plane < planes; ++plane)
          planeBytes[plane] = row[plane * rowBytes];
        byte[] target = pixels;
        int x = 0;
        int bit = 0;
        int byteIndex = 0;
        int outIndex = 0;
        while (x < width)
        {
          // bit moves by 2 per output byte, so after four output bytes (eight pixels) the next
          // byte of every plane is loaded.
          if (bit == 8)
          {
            bit = 0;
            ++byteIndex;
            for (int plane = 0; plane < planes; ++plane)
              planeBytes[plane] = source[byteIndex + plane * rowBytes];
          }
          int planeIndex = 0;
          // Cleared first because each plane only ORs its own bits into the byte.
          target[outIndex] = (byte) 0;
          for (; planeIndex < planes; ++planeIndex)
            target[outIndex] |= (byte) ((int) this.GetBit(planeBytes[planeIndex], bit, planeIndex + 4) | (int) this.GetBit(planeBytes[planeIndex], bit + 1, planeIndex));
          x += 2;
          ++outIndex;
          bit += 2;
        }
        ImGearArrayRef raster = ((ImGearDIB) dib).GetRaster(y);
        // CopyNibbles moves the packed row into row y of the DIB, starting at the raster's offset.
        CopyNibbles(target, 0, (byte[]) raster.Content, raster.Offset, ((ImGearDIB) dib).Width);
      }
    }

    /// <summary>
    /// Extracts bit number bit of value, counting 0 as the most significant, and moves it to bit
    /// position shift. For value 0b01000000, bit 1 and shift 3: 64 &amp; 64 is 64, shifted right by
    /// 6 gives 1, and shifted left by 3 gives 8.
    /// </summary>
    private byte GetBit(byte value, int bit, int shift) => (byte) ((int) ((byte) ((int) value & 128 >> bit)) >> 7 - bit << shift);

    /// <summary>
    /// Decodes 5 to 8 planes into one byte per pixel, with plane p supplying bit p of the pixel
    /// value. Pixel x reads bit x % 8 of byte x / 8 in each plane, so x = 10 uses byte 1 and bit 2.
    /// </summary>
    private void DecodeIndexed8(ImGearRasterPage page, EndianStream stream, IffFormat.IffHeader header)
    {
      ArrayDIB dib = (ArrayDIB) page.DIB;
      int width = ((ImGearDIB) dib).Width;
      // Fixed at 8 entries because the pixel expression always reads planes 0 to 7; entries beyond
      // the plane count are never written and stay 0, so their bits contribute nothing.
      byte[] planeBytes = new byte[8];
      int rowBytes = header.Bmhd.wide + 15 >> 4 << 1;
      int planes = (int) header.Bmhd.planes;
      int rowLength = rowBytes * planes;
      byte[] row = new byte[rowLength];
      RowDecoder decoder = new ByteOrderRunLengthDecoder(false);
      for (int y = 0; y < ((ImGearDIB) dib).Height; ++y)
      {
        if (header.Bmhd.compression == (byte) 1)
          decoder.ReadAndDecodeRow(stream, row, 0, rowLength);
        else
          row = stream.ReadBytes(rowLength);
        // raster gives the backing array of row y and the offset where that row starts in it.
        ImGearArrayRef raster = ((ImGearDIB) dib).GetRaster(y);
        byte[] content = (byte[]) raster.Content;
        byte[] source = row;
        for (int plane = 0; plane < planes; ++plane)
        {
          planeBytes[plane] = source[plane * rowBytes];
        }
        for (int x = 0; x < width; ++x)
        {
          if (x % 8 == 0)
          {
            for (int plane = 0; plane < planes; ++plane)
              planeBytes[plane] = source[x / 8 + plane * rowBytes];
          }
          // The pixel is written directly into the DIB row at raster.Offset + x, with no
          // intermediate buffer.
          content[raster.Offset + x] = (byte) ((uint) this.GetBit(planeBytes[0], x % 8, 0) | (uint) this.GetBit(planeBytes[1], x % 8, 1) | (uint) this.GetBit(planeBytes[2], x % 8, 2) | (uint) this.GetBit(planeBytes[3], x % 8, 3) | (uint) this.GetBit(planeBytes[4], x % 8, 4) | (uint) this.GetBit(planeBytes[5], x % 8, 5) | (uint) this.GetBit(planeBytes[6], x % 8, 6) | (uint) this.GetBit(planeBytes[7], x % 8, 7));
        }
      }
    }

    /// <summary>
    /// Decodes rows in which each pixel either looks up the palette or changes one color byte of
    /// the previous pixel, producing three bytes per pixel. The last two planes give a 2-bit
    /// control value and the remaining planes give a value. Control 0 copies palette[value].
    /// Controls 1, 2 and 3 keep two bytes of the previous pixel and set one byte to the value
    /// scaled to 8 bits: the byte the palette path fills with Red, Blue or Green respectively.
    /// </summary>
    private void DecodeHam(ImGearRasterPage page, EndianStream stream, IffFormat.IffHeader header)
    {
      ArrayDIB dib = (ArrayDIB) page.DIB;
      int width = ((ImGearDIB) dib).Width;
      int rowBytes = header.Bmhd.wide + 15 >> 4 << 1;
      int planes = (int) header.Bmhd.planes;
      int rowLength = rowBytes * planes;
      int length = IffFormat.GetStride(width, ((ImGearDIB) dib).BitDepth);
      byte[] row = new byte[rowLength];
      // At least 6 entries, matching the smallest plane count CreatePage sends here.
      byte[] planeBytes = new byte[Math.Max(planes, 6)];
      // The palette comes from the page DIB; a missing palette is only reported when a control-0
      // pixel needs it.
      ImGearRGBQuad[] palette = ((ImGearDIB) dib).Palette;
      RowDecoder decoder = new ByteOrderRunLengthDecoder(false);
      for (int y = 0; y < ((ImGearDIB) dib).Height; ++y)
      {
        if (header.Bmhd.compression == (byte) 1)
          decoder.ReadAndDecodeRow(stream, row, 0, rowLength);
        else
          row = stream.ReadBytes(rowLength);
        byte[] source = row;
        for (int plane = 0; plane < planes; ++plane)
          planeBytes[plane] = source[plane * rowBytes];
        // Output goes straight into the DIB row; outIndex starts at that row's offset and moves 3
        // bytes per pixel.
        ImGearArrayRef raster = ((ImGearDIB) dib).GetRaster(y);
        byte[] content = (byte[]) raster.Content;
        byte[] buffer = content;
        int outIndex = raster.Offset;
        int x = 0;
        int bit = 0;
        int byteIndex = 0;
        for (; x < width; ++x)
        {
          if (bit == 8)
          {
            bit = 0;
            ++byteIndex;
            for (int plane = 0; plane < planes; ++plane)
              planeBytes[plane] = source[byteIndex + plane * rowBytes];
          }
          byte control;
          // The first pixel of a row is always treated as a palette lookup, which also keeps the
          // three-byte look-backs in the other cases from reading before the row start.
          if (x == 0)
          {
            control = (byte) 0;
          }
          else
          {
            // Plane planes - 2 gives the high control bit and plane planes - 1 the low one; with
            // both bits set the control is 3.
            control = (byte) ((int) this.GetBit(planeBytes[planes - 2], bit, 1) | (int) this.GetBit(planeBytes[planes - 1], bit, 0));
          }
          byte value = (byte) 0;
          // The value uses planes - 2 planes: 4 bits with 6 planes and 6 bits with 8.
          for (int plane = 0; plane < planes - 2; ++plane)
            value |= this.GetBit(planeBytes[plane], bit, plane);
          // Scales the value to 8 bits by repeating its high bits at the bottom. With 6 planes the
          // 4-bit value 0xA becomes 0xA0 | 0xA = 0xAA; with 8 planes the 6-bit value 0x3F becomes
          // 0xFC | 0x03 = 0xFF.
          byte level = (byte) ((int) value << 10 - planes | (int) value >> 2 * planes - 12);
          switch (control)
          {
            case 0:
              // The index is checked against the palette length because value comes straight from
              // the pixel bits and can exceed the number of palette entries.
              if (palette == null || (int) value >= palette.Length)
                ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "The image has invalid palette.");
              buffer[outIndex] = palette[(int) value].Blue;
              ++outIndex;
              buffer[outIndex] = palette[(int) value].Green;
              ++outIndex;
              buffer[outIndex] = palette[(int) value].Red;
              ++outIndex;
              break;
            case 1:
              // Each look-back reads the byte three positions earlier, which is the same byte of
              // the previous pixel, because outIndex has already moved past the bytes written for
              // this pixel.
              buffer[outIndex] = buffer[outIndex - 3];
              ++outIndex;
              buffer[outIndex] = buffer[outIndex - 3];
              ++outIndex;
              buffer[outIndex] = level;
              ++outIndex;
              break;
            case 2:
              buffer[outIndex] = level;
              ++outIndex;
              buffer[outIndex] = buffer[outIndex - 3];
              ++outIndex;
              buffer[outIndex] = buffer[outIndex - 3];
              ++outIndex;
              break;
            case 3:
              buffer[outIndex] = buffer[outIndex - 3];
              ++outIndex;
              buffer[outIndex] = level;
              ++outIndex;
              buffer[outIndex] = buffer[outIndex - 3];
              ++outIndex;
              break;
          }
          // The bit index advances one per pixel and wraps to the next byte of each plane at 8.
          ++bit;
        }
        // Swaps the first and third byte of every pixel in the finished row. The palette case ends
        // as Red, Green, Blue in memory, and the byte each control case replaced moves along with
        // it.
        for (int index = 0; index < width * 3; index += 3)
        {
          byte swap = content[raster.Offset + index];
          content[raster.Offset + index] = content[raster.Offset + index + 2];
          content[raster.Offset + index + 2] = swap;
        }
      }
    }

    /// <summary>
    /// Decodes 9 to 24 planes eight pixels at a time. For each byte column it gathers that byte
    /// from every plane and lets SpreadPlaneBits scatter the bits into 24 bytes, three per pixel.
    /// In the DIB, planes 0 to 7 end up in the first byte of each pixel, planes 8 to 15 in the
    /// second and planes 16 to 23 in the third.
    /// </summary>
    private void DecodeTrueColor(ImGearRasterPage page, EndianStream stream, IffFormat.IffHeader header)
    {
      ArrayDIB dib = (ArrayDIB) page.DIB;
      int width = ((ImGearDIB) dib).Width;
      int bytesPerPlane = (width + 7) / 8;
      // Plane rows are whole bytes rounded up to an even count: width 20 gives 3 bytes per plane,
      // padded to 4.
      int rowBytes = bytesPerPlane + bytesPerPlane % 2;
      int planes = (int) header.Bmhd.planes;
      int rowLength = rowBytes * planes;
      int length = IffFormat.GetStride(width, ((ImGearDIB) dib).BitDepth);
      // Rounded up to a multiple of 24 because SpreadPlaneBits always writes a full 24-byte block,
      // even for a last column with fewer than 8 pixels. Width 10 gives a stride of 32, rounded to
      // 48, which holds the two blocks for columns 0 and 1.
      int bufferLength = (length + 23) / 24 * 24;
      byte[] row = new byte[rowLength];
      byte[] pixels = new byte[bufferLength];
      // 24 entries, one per possible plane; the loop below fills at most 24 of them.
      byte[] planeBytes = new byte[24];
      RowDecoder decoder = new ByteOrderRunLengthDecoder(false);
      for (int y = 0; y < ((ImGearDIB) dib).Height; ++y)
      {
        if (header.Bmhd.compression == (byte) 1)
          decoder.ReadAndDecodeRow(stream, row, 0, rowLength);
        else
          row = stream.ReadBytes(rowLength);
        byte[] target = pixels;
        byte[] source = row;
        // SpreadPlaneBits only ORs bits in, so the block buffer must start at zero for every row.
        Array.Clear(target, 0, target.Length);
        int column = 0;
        int byteIndex = 0;
        int targetOffset = 0;
        // One pass per byte column, (width + 7) / 8 in all, so width 10 gives 2 passes.
        while (column < (width + 7) / 8)
        {
          // Cleared per column so planes beyond the plane count contribute zeros instead of the
          // previous column's bytes.
          Array.Clear(planeBytes, 0, planeBytes.Length);
          int plane = 0;
          for (int sourceIndex = 0; plane < planes && plane < 24; ++plane)
          {
            // sourceIndex steps by rowBytes, so plane p's byte for this column is read from p *
            // rowBytes + byteIndex.
            planeBytes[plane] = source[byteIndex + sourceIndex];
            sourceIndex += rowBytes;
          }
          this.SpreadPlaneBits(planeBytes, target, targetOffset);
          ++column;
          ++byteIndex;
          targetOffset += 24;
        }
        ImGearArrayRef raster = ((ImGearDIB) dib).GetRaster(y);
        byte[] content = (byte[]) raster.Content;
        // Copies every complete three-byte group that fits in the stride, reversing the byte order
        // within it, so the byte SpreadPlaneBits filled from planes 0 to 7 becomes the first byte
        // of each pixel.
        for (int index = 0; index <= length - 3; index += 3)
        {
          content[raster.Offset + index] = pixels[index + 2];
          content[raster.Offset + index + 1] = pixels[index + 1];
          content[raster.Offset + index + 2] = pixels[index];
        }
      }
    }

    /// <summary>
    /// Scatters one byte from each of 24 planes into eight 3-byte pixels starting at offset. The
    /// most significant bit of a plane byte belongs to pixel 0 and the least to pixel 7. Planes 0
    /// to 7 fill bits 0 to 7 of byte offset + 3i + 2, planes 8 to 15 fill byte offset + 3i + 1, and
    /// planes 16 to 23 fill byte offset + 3i. Bits are ORed in, so the target must be cleared
    /// first. If only plane 3 has its top bit set, pixels[offset + 2] gains 8.
    /// </summary>
    private void SpreadPlaneBits(byte[] planeBytes, byte[] pixels, int offset)
    {
      byte plane0 = planeBytes[0];
      pixels[offset + 2] |= (byte) ((uint) plane0 >> 7);
      pixels[offset + 3 + 2] |= (byte) (((int) plane0 & 64) >> 6);
      pixels[offset + 6 + 2] |= (byte) (((int) plane0 & 32) >> 5);
      pixels[offset + 9 + 2] |= (byte) (((int) plane0 & 16) >> 4);
      pixels[offset + 12 + 2] |= (byte) (((int) plane0 & 8) >> 3);
      pixels[offset + 15 + 2] |= (byte) (((int) plane0 & 4) >> 2);
      pixels[offset + 18 + 2] |= (byte) (((int) plane0 & 2) >> 1);
      pixels[offset + 21 + 2] |= (byte) ((uint) plane0 & 1U);
      byte plane1 = planeBytes[1];
      pixels[offset + 2] |= (byte) (((int) plane1 & 128) >> 6);
      pixels[offset + 3 + 2] |= (byte) (((int) plane1 & 64) >> 5);
      pixels[offset + 6 + 2] |= (byte) (((int) plane1 & 32) >> 4);
      pixels[offset + 9 + 2] |= (byte) (((int) plane1 & 16) >> 3);
      pixels[offset + 12 + 2] |= (byte) (((int) plane1 & 8) >> 2);
      pixels[offset + 15 + 2] |= (byte) (((int) plane1 & 4) >> 1);
      pixels[offset + 18 + 2] |= (byte) ((uint) plane1 & 2U);
      pixels[offset + 21 + 2] |= (byte) (((int) plane1 & 1) << 1);
      byte plane2 = planeBytes[2];
      pixels[offset + 2] |= (byte) (((int) plane2 & 128) >> 5);
      pixels[offset + 3 + 2] |= (byte) (((int) plane2 & 64) >> 4);
      pixels[offset + 6 + 2] |= (byte) (((int) plane2 & 32) >> 3);
      pixels[offset + 9 + 2] |= (byte) (((int) plane2 & 16) >> 2);
      pixels[offset + 12 + 2] |= (byte) (((int) plane2 & 8) >> 1);
      pixels[offset + 15 + 2] |= (byte) ((uint) plane2 & 4U);
      pixels[offset + 18 + 2] |= (byte) (((int) plane2 & 2) << 1);
      pixels[offset + 21 + 2] |= (byte) (((int) plane2 & 1) << 2);
      byte plane3 = planeBytes[3];
      pixels[offset + 2] |= (byte) (((int) plane3 & 128) >> 4);
      pixels[offset + 3 + 2] |= (byte) (((int) plane3 & 64) >> 3);
      pixels[offset + 6 + 2] |= (byte) (((int) plane3 & 32) >> 2);
      pixels[offset + 9 + 2] |= (byte) (((int) plane3 & 16) >> 1);
      pixels[offset + 12 + 2] |= (byte) ((uint) plane3 & 8U);
      pixels[offset + 15 + 2] |= (byte) (((int) plane3 & 4) << 1);
      pixels[offset + 18 + 2] |= (byte) (((int) plane3 & 2) << 2);
      pixels[offset + 21 + 2] |= (byte) (((int) plane3 & 1) << 3);
      byte plane4 = planeBytes[4];
      pixels[offset + 2] |= (byte) (((int) plane4 & 128) >> 3);
      pixels[offset + 3 + 2] |= (byte) (((int) plane4 & 64) >> 2);
      pixels[offset + 6 + 2] |= (byte) (((int) plane4 & 32) >> 1);
      pixels[offset + 9 + 2] |= (byte) ((uint) plane4 & 16U);
      pixels[offset + 12 + 2] |= (byte) (((int) plane4 & 8) << 1);
      pixels[offset + 15 + 2] |= (byte) (((int) plane4 & 4) << 2);
      pixels[offset + 18 + 2] |= (byte) (((int) plane4 & 2) << 3);
      pixels[offset + 21 + 2] |= (byte) (((int) plane4 & 1) << 4);
      byte plane5 = planeBytes[5];
      pixels[offset + 2] |= (byte) (((int) plane5 & 128) >> 2);
      pixels[offset + 3 + 2] |= (byte) (((int) plane5 & 64) >> 1);
      pixels[offset + 6 + 2] |= (byte) ((uint) plane5 & 32U);
      pixels[offset + 9 + 2] |= (byte) (((int) plane5 & 16) << 1);
      pixels[offset + 12 + 2] |= (byte) (((int) plane5 & 8) << 2);
      pixels[offset + 15 + 2] |= (byte) (((int) plane5 & 4) << 3);
      pixels[offset + 18 + 2] |= (byte) (((int) plane5 & 2) << 4);
      pixels[offset + 21 + 2] |= (byte) (((int) plane5 & 1) << 5);
      byte plane6 = planeBytes[6];
      pixels[offset + 2] |= (byte) (((int) plane6 & 128) >> 1);
      pixels[offset + 3 + 2] |= (byte) ((uint) plane6 & 64U);
      pixels[offset + 6 + 2] |= (byte) (((int) plane6 & 32) << 1);
      pixels[offset + 9 + 2] |= (byte) (((int) plane6 & 16) << 2);
      pixels[offset + 12 + 2] |= (byte) (((int) plane6 & 8) << 3);
      pixels[offset + 15 + 2] |= (byte) (((int) plane6 & 4) << 4);
      pixels[offset + 18 + 2] |= (byte) (((int) plane6 & 2) << 5);
      pixels[offset + 21 + 2] |= (byte) (((int) plane6 & 1) << 6);
      byte plane7 = planeBytes[7];
      pixels[offset + 2] |= (byte) ((uint) plane7 & 128U);
      pixels[offset + 3 + 2] |= (byte) (((int) plane7 & 64) << 1);
      pixels[offset + 6 + 2] |= (byte) (((int) plane7 & 32) << 2);
      pixels[offset + 9 + 2] |= (byte) (((int) plane7 & 16) << 3);
      pixels[offset + 12 + 2] |= (byte) (((int) plane7 & 8) << 4);
      pixels[offset + 15 + 2] |= (byte) (((int) plane7 & 4) << 5);
      pixels[offset + 18 + 2] |= (byte) (((int) plane7 & 2) << 6);
      pixels[offset + 21 + 2] |= (byte) (((int) plane7 & 1) << 7);
      byte plane8 = planeBytes[8];
      // From here the same pattern repeats for the middle byte of each pixel.
      pixels[offset + 1] |= (byte) ((uint) plane8 >> 7);
      pixels[offset + 3 + 1] |= (byte) (((int) plane8 & 64) >> 6);
      pixels[offset + 6 + 1] |= (byte) (((int) plane8 & 32) >> 5);
      pixels[offset + 9 + 1] |= (byte) (((int) plane8 & 16) >> 4);
      pixels[offset + 12 + 1] |= (byte) (((int) plane8 & 8) >> 3);
      pixels[offset + 15 + 1] |= (byte) (((int) plane8 & 4) >> 2);
      pixels[offset + 18 + 1] |= (byte) (((int) plane8 & 2) >> 1);
      pixels[offset + 21 + 1] |= (byte) ((uint) plane8 & 1U);
      byte plane9 = planeBytes[9];
      pixels[offset + 1] |= (byte) (((int) plane9 & 128) >> 6);
      pixels[offset + 3 + 1] |= (byte) (((int) plane9 & 64) >> 5);
      pixels[offset + 6 + 1] |= (byte) (((int) plane9 & 32) >> 4);
      pixels[offset + 9 + 1] |= (byte) (((int) plane9 & 16) >> 3);
      pixels[offset + 12 + 1] |= (byte) (((int) plane9 & 8) >> 2);
      pixels[offset + 15 + 1] |= (byte) (((int) plane9 & 4) >> 1);
      pixels[offset + 18 + 1] |= (byte) ((uint) plane9 & 2U);
      pixels[offset + 21 + 1] |= (byte) (((int) plane9 & 1) << 1);
      byte plane10 = planeBytes[10];
      pixels[offset + 1] |= (byte) (((int) plane10 & 128) >> 5);
      pixels[offset + 3 + 1] |= (byte) (((int) plane10 & 64) >> 4);
      pixels[offset + 6 + 1] |= (byte) (((int) plane10 & 32) >> 3);
      pixels[offset + 9 + 1] |= (byte) (((int) plane10 & 16) >> 2);
      pixels[offset + 12 + 1] |= (byte) (((int) plane10 & 8) >> 1);
      pixels[offset + 15 + 1] |= (byte) ((uint) plane10 & 4U);
      pixels[offset + 18 + 1] |= (byte) (((int) plane10 & 2) << 1);
      pixels[offset + 21 + 1] |= (byte) (((int) plane10 & 1) << 2);
      byte plane11 = planeBytes[11];
      pixels[offset + 1] |= (byte) (((int) plane11 & 128) >> 4);
      pixels[offset + 3 + 1] |= (byte) (((int) plane11 & 64) >> 3);
      pixels[offset + 6 + 1] |= (byte) (((int) plane11 & 32) >> 2);
      pixels[offset + 9 + 1] |= (byte) (((int) plane11 & 16) >> 1);
      pixels[offset + 12 + 1] |= (byte) ((uint) plane11 & 8U);
      pixels[offset + 15 + 1] |= (byte) (((int) plane11 & 4) << 1);
      pixels[offset + 18 + 1] |= (byte) (((int) plane11 & 2) << 2);
      pixels[offset + 21 + 1] |= (byte) (((int) plane11 & 1) << 3);
      byte plane12 = planeBytes[12];
      pixels[offset + 1] |= (byte) (((int) plane12 & 128) >> 3);
      pixels[offset + 3 + 1] |= (byte) (((int) plane12 & 64) >> 2);
      pixels[offset + 6 + 1] |= (byte) (((int) plane12 & 32) >> 1);
      pixels[offset + 9 + 1] |= (byte) ((uint) plane12 & 16U);
      pixels[offset + 12 + 1] |= (byte) (((int) plane12 & 8) << 1);
      pixels[offset + 15 + 1] |= (byte) (((int) plane12 & 4) << 2);
      pixels[offset + 18 + 1] |= (byte) (((int) plane12 & 2) << 3);
      pixels[offset + 21 + 1] |= (byte) (((int) plane12 & 1) << 4);
      byte plane13 = planeBytes[13];
      pixels[offset + 1] |= (byte) (((int) plane13 & 128) >> 2);
      pixels[offset + 3 + 1] |= (byte) (((int) plane13 & 64) >> 1);
      pixels[offset + 6 + 1] |= (byte) ((uint) plane13 & 32U);
      pixels[offset + 9 + 1] |= (byte) (((int) plane13 & 16) << 1);
      pixels[offset + 12 + 1] |= (byte) (((int) plane13 & 8) << 2);
      pixels[offset + 15 + 1] |= (byte) (((int) plane13 & 4) << 3);
      pixels[offset + 18 + 1] |= (byte) (((int) plane13 & 2) << 4);
      pixels[offset + 21 + 1] |= (byte) (((int) plane13 & 1) << 5);
      byte plane14 = planeBytes[14];
      pixels[offset + 1] |= (byte) (((int) plane14 & 128) >> 1);
      pixels[offset + 3 + 1] |= (byte) ((uint) plane14 & 64U);
      pixels[offset + 6 + 1] |= (byte) (((int) plane14 & 32) << 1);
      pixels[offset + 9 + 1] |= (byte) (((int) plane14 & 16) << 2);
      pixels[offset + 12 + 1] |= (byte) (((int) plane14 & 8) << 3);
      pixels[offset + 15 + 1] |= (byte) (((int) plane14 & 4) << 4);
      pixels[offset + 18 + 1] |= (byte) (((int) plane14 & 2) << 5);
      pixels[offset + 21 + 1] |= (byte) (((int) plane14 & 1) << 6);
      byte plane15 = planeBytes[15];
      pixels[offset + 1] |= (byte) ((uint) plane15 & 128U);
      pixels[offset + 3 + 1] |= (byte) (((int) plane15 & 64) << 1);
      pixels[offset + 6 + 1] |= (byte) (((int) plane15 & 32) << 2);
      pixels[offset + 9 + 1] |= (byte) (((int) plane15 & 16) << 3);
      pixels[offset + 12 + 1] |= (byte) (((int) plane15 & 8) << 4);
      pixels[offset + 15 + 1] |= (byte) (((int) plane15 & 4) << 5);
      pixels[offset + 18 + 1] |= (byte) (((int) plane15 & 2) << 6);
      pixels[offset + 21 + 1] |= (byte) (((int) plane15 & 1) << 7);
      byte plane16 = planeBytes[16];
      // The last eight planes go to the first byte of each pixel.
      pixels[offset] |= (byte) ((uint) plane16 >> 7);
      pixels[offset + 3] |= (byte) (((int) plane16 & 64) >> 6);
      pixels[offset + 6] |= (byte) (((int) plane16 & 32) >> 5);
      pixels[offset + 9] |= (byte) (((int) plane16 & 16) >> 4);
      pixels[offset + 12] |= (byte) (((int) plane16 & 8) >> 3);
      pixels[offset + 15] |= (byte) (((int) plane16 & 4) >> 2);
      pixels[offset + 18] |= (byte) (((int) plane16 & 2) >> 1);
      pixels[offset + 21] |= (byte) ((uint) plane16 & 1U);
      byte plane17 = planeBytes[17];
      pixels[offset] |= (byte) (((int) plane17 & 128) >> 6);
      pixels[offset + 3] |= (byte) (((int) plane17 & 64) >> 5);
      pixels[offset + 6] |= (byte) (((int) plane17 & 32) >> 4);
      pixels[offset + 9] |= (byte) (((int) plane17 & 16) >> 3);
      pixels[offset + 12] |= (byte) (((int) plane17 & 8) >> 2);
      pixels[offset + 15] |= (byte) (((int) plane17 & 4) >> 1);
      pixels[offset + 18] |= (byte) ((uint) plane17 & 2U);
      pixels[offset + 21] |= (byte) (((int) plane17 & 1) << 1);
      byte plane18 = planeBytes[18];
      pixels[offset] |= (byte) (((int) plane18 & 128) >> 5);
      pixels[offset + 3] |= (byte) (((int) plane18 & 64) >> 4);
      pixels[offset + 6] |= (byte) (((int) plane18 & 32) >> 3);
      pixels[offset + 9] |= (byte) (((int) plane18 & 16) >> 2);
      pixels[offset + 12] |= (byte) (((int) plane18 & 8) >> 1);
      pixels[offset + 15] |= (byte) ((uint) plane18 & 4U);
      pixels[offset + 18] |= (byte) (((int) plane18 & 2) << 1);
      pixels[offset + 21] |= (byte) (((int) plane18 & 1) << 2);
      byte plane19 = planeBytes[19];
      pixels[offset] |= (byte) (((int) plane19 & 128) >> 4);
      pixels[offset + 3] |= (byte) (((int) plane19 & 64) >> 3);
      pixels[offset + 6] |= (byte) (((int) plane19 & 32) >> 2);
      pixels[offset + 9] |= (byte) (((int) plane19 & 16) >> 1);
      pixels[offset + 12] |= (byte) ((uint) plane19 & 8U);
      pixels[offset + 15] |= (byte) (((int) plane19 & 4) << 1);
      pixels[offset + 18] |= (byte) (((int) plane19 & 2) << 2);
      pixels[offset + 21] |= (byte) (((int) plane19 & 1) << 3);
      byte plane20 = planeBytes[20];
      pixels[offset] |= (byte) (((int) plane20 & 128) >> 3);
      pixels[offset + 3] |= (byte) (((int) plane20 & 64) >> 2);
      pixels[offset + 6] |= (byte) (((int) plane20 & 32) >> 1);
      pixels[offset + 9] |= (byte) ((uint) plane20 & 16U);
      pixels[offset + 12] |= (byte) (((int) plane20 & 8) << 1);
      pixels[offset + 15] |= (byte) (((int) plane20 & 4) << 2);
      pixels[offset + 18] |= (byte) (((int) plane20 & 2) << 3);
      pixels[offset + 21] |= (byte) (((int) plane20 & 1) << 4);
      byte plane21 = planeBytes[21];
      pixels[offset] |= (byte) (((int) plane21 & 128) >> 2);
      pixels[offset + 3] |= (byte) (((int) plane21 & 64) >> 1);
      pixels[offset + 6] |= (byte) ((uint) plane21 & 32U);
      pixels[offset + 9] |= (byte) (((int) plane21 & 16) << 1);
      pixels[offset + 12] |= (byte) (((int) plane21 & 8) << 2);
      pixels[offset + 15] |= (byte) (((int) plane21 & 4) << 3);
      pixels[offset + 18] |= (byte) (((int) plane21 & 2) << 4);
      pixels[offset + 21] |= (byte) (((int) plane21 & 1) << 5);
      byte plane22 = planeBytes[22];
      pixels[offset] |= (byte) (((int) plane22 & 128) >> 1);
      pixels[offset + 3] |= (byte) ((uint) plane22 & 64U);
      pixels[offset + 6] |= (byte) (((int) plane22 & 32) << 1);
      pixels[offset + 9] |= (byte) (((int) plane22 & 16) << 2);
      pixels[offset + 12] |= (byte) (((int) plane22 & 8) << 3);
      pixels[offset + 15] |= (byte) (((int) plane22 & 4) << 4);
      pixels[offset + 18] |= (byte) (((int) plane22 & 2) << 5);
      pixels[offset + 21] |= (byte) (((int) plane22 & 1) << 6);
      byte plane23 = planeBytes[23];
      pixels[offset] |= (byte) ((uint) plane23 & 128U);
      pixels[offset + 3] |= (byte) (((int) plane23 & 64) << 1);
      pixels[offset + 6] |= (byte) (((int) plane23 & 32) << 2);
      pixels[offset + 9] |= (byte) (((int) plane23 & 16) << 3);
      pixels[offset + 12] |= (byte) (((int) plane23 & 8) << 4);
      pixels[offset + 15] |= (byte) (((int) plane23 & 4) << 5);
      pixels[offset + 18] |= (byte) (((int) plane23 & 2) << 6);
      pixels[offset + 21] |= (byte) (((int) plane23 & 1) << 7);
    }

    /// <summary>
    /// Seeks to the body data offset that ParseChunks recorded for the requested page and runs the
    /// decoder chosen by CreatePage. CreatePage must have been called with this same header first;
    /// neither header constructor assigns Decoder.
    /// </summary>
    public override void DecodePixels(
      ImGearRasterPage igPage,
      EndianStream stream,
      FormatInfoBase UniHdr)
    {
      IffFormat.IffHeader header = (IffFormat.IffHeader) UniHdr;
      // ParseChunks seeks past the data of every body chunk, so the stream has to be moved back to
      // the recorded offset before decoding.
      stream.Seek((long) header.BodyChunk.offset, IGSeekOrigin.BEGIN);
      header.Decoder(igPage, stream, header);
    }

    /// <summary>
    /// Writes rows rows of rowLength bytes taken from data. Without RLE it writes the first length
    /// bytes in one call. With RLE each row is encoded separately starting at row * rowLength, so
    /// with rowLength 40 the rows start at 0, 40 and 80.
    /// </summary>
    private void WriteRows(EndianStream stream, byte[] data, int length, int rows, int rowLength, ImGearCompressions compression)
    {
      if (compression != ImGearCompressions.RLE)
      {
        stream.Write(data, 0, length);
      }
      else
      {
        // A new encoder is created for each call and used for every row of that call.
        RleRowEncoder encoder = new RleRowEncoder();
        for (int row = 0; row < rows; ++row)
          encoder.EncodeAndWriteRow(stream, data, row * rowLength, rowLength);
      }
    }

    /// <summary>
    /// Does the reverse of SpreadPlaneBits: reads eight 3-byte pixels starting at offset and builds
    /// one byte for each of 24 planes. Bit j of byte 3i + 2 becomes bit 7 - i of plane j, byte 3i +
    /// 1 feeds planes 8 to 15, and byte 3i feeds planes 16 to 23. Positions past the end of pixels
    /// read as 0, so a short last block can be gathered without overrunning the array. Bits are
    /// ORed in, so planeBytes must be cleared before each call.
    /// </summary>
    private void GatherPlaneBits(byte[] pixels, byte[] planeBytes, int offset)
    {
      byte src2 = offset + 2 < pixels.Length ? pixels[offset + 2] : (byte) 0;
      planeBytes[0] |= (byte) (((int) src2 & 1) << 7);
      planeBytes[1] |= (byte) (((int) src2 & 2) << 6);
      planeBytes[2] |= (byte) (((int) src2 & 4) << 5);
      planeBytes[3] |= (byte) (((int) src2 & 8) << 4);
      planeBytes[4] |= (byte) (((int) src2 & 16) << 3);
      planeBytes[5] |= (byte) (((int) src2 & 32) << 2);
      planeBytes[6] |= (byte) (((int) src2 & 64) << 1);
      planeBytes[7] |= (byte) ((uint) src2 & 128U);
      byte src1 = offset + 1 < pixels.Length ? pixels[offset + 1] : (byte) 0;
      planeBytes[8] |= (byte) (((int) src1 & 1) << 7);
      planeBytes[9] |= (byte) (((int) src1 & 2) << 6);
      planeBytes[10] |= (byte) (((int) src1 & 4) << 5);
      planeBytes[11] |= (byte) (((int) src1 & 8) << 4);
      planeBytes[12] |= (byte) (((int) src1 & 16) << 3);
      planeBytes[13] |= (byte) (((int) src1 & 32) << 2);
      planeBytes[14] |= (byte) (((int) src1 & 64) << 1);
      planeBytes[15] |= (byte) ((uint) src1 & 128U);
      byte src0 = offset < pixels.Length ? pixels[offset] : (byte) 0;
      planeBytes[16] |= (byte) (((int) src0 & 1) << 7);
      planeBytes[17] |= (byte) (((int) src0 & 2) << 6);
      planeBytes[18] |= (byte) (((int) src0 & 4) << 5);
      planeBytes[19] |= (byte) (((int) src0 & 8) << 4);
      planeBytes[20] |= (byte) (((int) src0 & 16) << 3);
      planeBytes[21] |= (byte) (((int) src0 & 32) << 2);
      planeBytes[22] |= (byte) (((int) src0 & 64) << 1);
      planeBytes[23] |= (byte) ((uint) src0 & 128U);
      // Pixel 1, bytes offset + 3 to offset + 5, fills bit 6 of each plane byte.
      byte src5 = offset + 5 < pixels.Length ? pixels[offset + 5] : (byte) 0;
      planeBytes[0] |= (byte) (((int) src5 & 1) << 6);
      planeBytes[1] |= (byte) (((int) src5 & 2) << 5);
      planeBytes[2] |= (byte) (((int) src5 & 4) << 4);
      planeBytes[3] |= (byte) (((int) src5 & 8) << 3);
      planeBytes[4] |= (byte) (((int) src5 & 16) << 2);
      planeBytes[5] |= (byte) (((int) src5 & 32) << 1);
      planeBytes[6] |= (byte) ((uint) src5 & 64U);
      planeBytes[7] |= (byte) (((int) src5 & 128) >> 1);
      byte src4 = offset + 4 < pixels.Length ? pixels[offset + 4] : (byte) 0;
      planeBytes[8] |= (byte) (((int) src4 & 1) << 6);
      planeBytes[9] |= (byte) (((int) src4 & 2) << 5);
      planeBytes[10] |= (byte) (((int) src4 & 4) << 4);
      planeBytes[11] |= (byte) (((int) src4 & 8) << 3);
      planeBytes[12] |= (byte) (((int) src4 & 16) << 2);
      planeBytes[13] |= (byte) (((int) src4 & 32) << 1);
      planeBytes[14] |= (byte) ((uint) src4 & 64U);
      planeBytes[15] |= (byte) (((int) src4 & 128) >> 1);
      byte src3 = offset + 3 < pixels.Length ? pixels[offset + 3] : (byte) 0;
      planeBytes[16] |= (byte) (((int) src3 & 1) << 6);
      planeBytes[17] |= (byte) (((int) src3 & 2) << 5);
      planeBytes[18] |= (byte) (((int) src3 & 4) << 4);
      planeBytes[19] |= (byte) (((int) src3 & 8) << 3);
      planeBytes[20] |= (byte) (((int) src3 & 16) << 2);
      planeBytes[21] |= (byte) (((int) src3 & 32) << 1);
      planeBytes[22] |= (byte) ((uint) src3 & 64U);
      planeBytes[23] |= (byte) (((int) src3 & 128) >> 1);
      byte src8 = offset + 8 < pixels.Length ? pixels[offset + 8] : (byte) 0;
      planeBytes[0] |= (byte) (((int) src8 & 1) << 5);
      planeBytes[1] |= (byte) (((int) src8 & 2) << 4);
      planeBytes[2] |= (byte) (((int) src8 & 4) << 3);
      planeBytes[3] |= (byte) (((int) src8 & 8) << 2);
      planeBytes[4] |= (byte) (((int) src8 & 16) << 1);
      planeBytes[5] |= (byte) ((uint) src8 & 32U);
      planeBytes[6] |= (byte) (((int) src8 & 64) >> 1);
      planeBytes[7] |= (byte) (((int) src8 & 128) >> 2);
      byte src7 = offset + 7 < pixels.Length ? pixels[offset + 7] : (byte) 0;
      planeBytes[8] |= (byte) (((int) src7 & 1) << 5);
      planeBytes[9] |= (byte) (((int) src7 & 2) << 4);
      planeBytes[10] |= (byte) (((int) src7 & 4) << 3);
      planeBytes[11] |= (byte) (((int) src7 & 8) << 2);
      planeBytes[12] |= (byte) (((int) src7 & 16) << 1);
      planeBytes[13] |= (byte) ((uint) src7 & 32U);
      planeBytes[14] |= (byte) (((int) src7 & 64) >> 1);
      planeBytes[15] |= (byte) (((int) src7 & 128) >> 2);
      byte src6 = offset + 6 < pixels.Length ? pixels[offset + 6] : (byte) 0;
      planeBytes[16] |= (byte) (((int) src6 & 1) << 5);
      planeBytes[17] |= (byte) (((int) src6 & 2) << 4);
      planeBytes[18] |= (byte) (((int) src6 & 4) << 3);
      planeBytes[19] |= (byte) (((int) src6 & 8) << 2);
      planeBytes[20] |= (byte) (((int) src6 & 16) << 1);
      planeBytes[21] |= (byte) ((uint) src6 & 32U);
      planeBytes[22] |= (byte) (((int) src6 & 64) >> 1);
      planeBytes[23] |= (byte) (((int) src6 & 128) >> 2);
      byte src11 = offset + 11 < pixels.Length ? pixels[offset + 11] : (byte) 0;
      planeBytes[0] |= (byte) (((int) src11 & 1) << 4);
      planeBytes[1] |= (byte) (((int) src11 & 2) << 3);
      planeBytes[2] |= (byte) (((int) src11 & 4) << 2);
      planeBytes[3] |= (byte) (((int) src11 & 8) << 1);
      planeBytes[4] |= (byte) ((uint) src11 & 16U);
      planeBytes[5] |= (byte) (((int) src11 & 32) >> 1);
      planeBytes[6] |= (byte) (((int) src11 & 64) >> 2);
      planeBytes[7] |= (byte) (((int) src11 & 128) >> 3);
      byte src10 = offset + 10 < pixels.Length ? pixels[offset + 10] : (byte) 0;
      planeBytes[8] |= (byte) (((int) src10 & 1) << 4);
      planeBytes[9] |= (byte) (((int) src10 & 2) << 3);
      planeBytes[10] |= (byte) (((int) src10 & 4) << 2);
      planeBytes[11] |= (byte) (((int) src10 & 8) << 1);
      planeBytes[12] |= (byte) ((uint) src10 & 16U);
      planeBytes[13] |= (byte) (((int) src10 & 32) >> 1);
      planeBytes[14] |= (byte) (((int) src10 & 64) >> 2);
      planeBytes[15] |= (byte) (((int) src10 & 128) >> 3);
      byte src9 = offset + 9 < pixels.Length ? pixels[offset + 9] : (byte) 0;
      planeBytes[16] |= (byte) (((int) src9 & 1) << 4);
      planeBytes[17] |= (byte) (((int) src9 & 2) << 3);
      planeBytes[18] |= (byte) (((int) src9 & 4) << 2);
      planeBytes[19] |= (byte) (((int) src9 & 8) << 1);
      planeBytes[20] |= (byte) ((uint) src9 & 16U);
      planeBytes[21] |= (byte) (((int) src9 & 32) >> 1);
      planeBytes[22] |= (byte) (((int) src9 & 64) >> 2);
      planeBytes[23] |= (byte) (((int) src9 & 128) >> 3);
      byte src14 = offset + 14 < pixels.Length ? pixels[offset + 14] : (byte) 0;
      planeBytes[0] |= (byte) (((int) src14 & 1) << 3);
      planeBytes[1] |= (byte) (((int) src14 & 2) << 2);
      planeBytes[2] |= (byte) (((int) src14 & 4) << 1);
      planeBytes[3] |= (byte) ((uint) src14 & 8U);
      planeBytes[4] |= (byte) (((int) src14 & 16) >> 1);
      planeBytes[5] |= (byte) (((int) src14 & 32) >> 2);
      planeBytes[6] |= (byte) (((int) src14 & 64) >> 3);
      planeBytes[7] |= (byte) (((int) src14 & 128) >> 4);
      byte src13 = offset + 13 < pixels.Length ? pixels[offset + 13] : (byte) 0;
      planeBytes[8] |= (byte) (((int) src13 & 1) << 3);
      planeBytes[9] |= (byte) (((int) src13 & 2) << 2);
      planeBytes[10] |= (byte) (((int) src13 & 4) << 1);
      planeBytes[11] |= (byte) ((uint) src13 & 8U);
      planeBytes[12] |= (byte) (((int) src13 & 16) >> 1);
      planeBytes[13] |= (byte) (((int) src13 & 32) >> 2);
      planeBytes[14] |= (byte) (((int) src13 & 64) >> 3);
      planeBytes[15] |= (byte) (((int) src13 & 128) >> 4);
      byte src12 = offset + 12 < pixels.Length ? pixels[offset + 12] : (byte) 0;
      planeBytes[16] |= (byte) (((int) src12 & 1) << 3);
      planeBytes[17] |= (byte) (((int) src12 & 2) << 2);
      planeBytes[18] |= (byte) (((int) src12 & 4) << 1);
      planeBytes[19] |= (byte) ((uint) src12 & 8U);
      planeBytes[20] |= (byte) (((int) src12 & 16) >> 1);
      planeBytes[21] |= (byte) (((int) src12 & 32) >> 2);
      planeBytes[22] |= (byte) (((int) src12 & 64) >> 3);
      planeBytes[23] |= (byte) (((int) src12 & 128) >> 4);
      byte src17 = offset + 17 < pixels.Length ? pixels[offset + 17] : (byte) 0;
      planeBytes[0] |= (byte) (((int) src17 & 1) << 2);
      planeBytes[1] |= (byte) (((int) src17 & 2) << 1);
      planeBytes[2] |= (byte) ((uint) src17 & 4U);
      planeBytes[3] |= (byte) (((int) src17 & 8) >> 1);
      planeBytes[4] |= (byte) (((int) src17 & 16) >> 2);
      planeBytes[5] |= (byte) (((int) src17 & 32) >> 3);
      planeBytes[6] |= (byte) (((int) src17 & 64) >> 4);
      planeBytes[7] |= (byte) (((int) src17 & 128) >> 5);
      byte src16 = offset + 16 < pixels.Length ? pixels[offset + 16] : (byte) 0;
      planeBytes[8] |= (byte) (((int) src16 & 1) << 2);
      planeBytes[9] |= (byte) (((int) src16 & 2) << 1);
      planeBytes[10] |= (byte) ((uint) src16 & 4U);
      planeBytes[11] |= (byte) (((int) src16 & 8) >> 1);
      planeBytes[12] |= (byte) (((int) src16 & 16) >> 2);
      planeBytes[13] |= (byte) (((int) src16 & 32) >> 3);
      planeBytes[14] |= (byte) (((int) src16 & 64) >> 4);
      planeBytes[15] |= (byte) (((int) src16 & 128) >> 5);
      byte src15 = offset + 15 < pixels.Length ? pixels[offset + 15] : (byte) 0;
      planeBytes[16] |= (byte) (((int) src15 & 1) << 2);
      planeBytes[17] |= (byte) (((int) src15 & 2) << 1);
      planeBytes[18] |= (byte) ((uint) src15 & 4U);
      planeBytes[19] |= (byte) (((int) src15 & 8) >> 1);
      planeBytes[20] |= (byte) (((int) src15 & 16) >> 2);
      planeBytes[21] |= (byte) (((int) src15 & 32) >> 3);
      planeBytes[22] |= (byte) (((int) src15 & 64) >> 4);
      planeBytes[23] |= (byte) (((int) src15 & 128) >> 5);
      byte src20 = offset + 20 < pixels.Length ? pixels[offset + 20] : (byte) 0;
      planeBytes[0] |= (byte) (((int) src20 & 1) << 1);
      planeBytes[1] |= (byte) ((uint) src20 & 2U);
      planeBytes[2] |= (byte) (((int) src20 & 4) >> 1);
      planeBytes[3] |= (byte) (((int) src20 & 8) >> 2);
      planeBytes[4] |= (byte) (((int) src20 & 16) >> 3);
      planeBytes[5] |= (byte) (((int) src20 & 32) >> 4);
      planeBytes[6] |= (byte) (((int) src20 & 64) >> 5);
      planeBytes[7] |= (byte) (((int) src20 & 128) >> 6);
      byte src19 = offset + 19 < pixels.Length ? pixels[offset + 19] : (byte) 0;
      planeBytes[8] |= (byte) (((int) src19 & 1) << 1);
      planeBytes[9] |= (byte) ((uint) src19 & 2U);
      planeBytes[10] |= (byte) (((int) src19 & 4) >> 1);
      planeBytes[11] |= (byte) (((int) src19 & 8) >> 2);
      planeBytes[12] |= (byte) (((int) src19 & 16) >> 3);
      planeBytes[13] |= (byte) (((int) src19 & 32) >> 4);
      planeBytes[14] |= (byte) (((int) src19 & 64) >> 5);
      planeBytes[15] |= (byte) (((int) src19 & 128) >> 6);
      byte src18 = offset + 18 < pixels.Length ? pixels[offset + 18] : (byte) 0;
      planeBytes[16] |= (byte) (((int) src18 & 1) << 1);
      planeBytes[17] |= (byte) ((uint) src18 & 2U);
      planeBytes[18] |= (byte) (((int) src18 & 4) >> 1);
      planeBytes[19] |= (byte) (((int) src18 & 8) >> 2);
      planeBytes[20] |= (byte) (((int) src18 & 16) >> 3);
      planeBytes[21] |= (byte) (((int) src18 & 32) >> 4);
      planeBytes[22] |= (byte) (((int) src18 & 64) >> 5);
      planeBytes[23] |= (byte) (((int) src18 & 128) >> 6);
      // Pixel 7 fills bit 0 of each plane byte.
      byte src23 = offset + 23 < pixels.Length ? pixels[offset + 23] : (byte) 0;
      planeBytes[0] |= (byte) ((uint) src23 & 1U);
      planeBytes[1] |= (byte) (((int) src23 & 2) >> 1);
      planeBytes[2] |= (byte) (((int) src23 & 4) >> 2);
      planeBytes[3] |= (byte) (((int) src23 & 8) >> 3);
      planeBytes[4] |= (byte) (((int) src23 & 16) >> 4);
      planeBytes[5] |= (byte) (((int) src23 & 32) >> 5);
      planeBytes[6] |= (byte) (((int) src23 & 64) >> 6);
      planeBytes[7] |= (byte) (((int) src23 & 128) >> 7);
      byte src22 = offset + 22 < pixels.Length ? pixels[offset + 22] : (byte) 0;
      planeBytes[8] |= (byte) ((uint) src22 & 1U);
      planeBytes[9] |= (byte) (((int) src22 & 2) >> 1);
      planeBytes[10] |= (byte) (((int) src22 & 4) >> 2);
      planeBytes[11] |= (byte) (((int) src22 & 8) >> 3);
      planeBytes[12] |= (byte) (((int) src22 & 16) >> 4);
      planeBytes[13] |= (byte) (((int) src22 & 32) >> 5);
      planeBytes[14] |= (byte) (((int) src22 & 64) >> 6);
      planeBytes[15] |= (byte) (((int) src22 & 128) >> 7);
      byte src21 = offset + 21 < pixels.Length ? pixels[offset + 21] : (byte) 0;
      planeBytes[16] |= (byte) ((uint) src21 & 1U);
      planeBytes[17] |= (byte) (((int) src21 & 2) >> 1);
      planeBytes[18] |= (byte) (((int) src21 & 4) >> 2);
      planeBytes[19] |= (byte) (((int) src21 & 8) >> 3);
      planeBytes[20] |= (byte) (((int) src21 & 16) >> 4);
      planeBytes[21] |= (byte) (((int) src21 & 32) >> 5);
      planeBytes[22] |= (byte) (((int) src21 & 64) >> 6);
      planeBytes[23] |= (byte) (((int) src21 & 128) >> 7);
    }

    private partial class IffHeader : FormatInfoBase
    {
      /// <summary>
      /// Starts with view mode 0, so CreatePage only picks DecodeHam when a view-mode chunk sets
      /// bit 2048. It also creates a fresh resolution object, which DecodeHeader fills from the
      /// aspect bytes.
      /// </summary>
      public IffHeader()
      {
        this.ViewModeChunk.view_mode = 0U;
        this.Resolution = new ImGearResolution();
      }

      /// <summary>
      /// Builds a header for writing from a page. Width and height go into both the image size and
      /// page size fields, cast to 16 bits, and the origin, mask, view mode and transparent color
      /// are set to 0. Plane count and compression are not set here.
      /// </summary>
      public IffHeader(ImGearRasterPage page)
      {
        this.Bmhd.wide = (ushort) ((ImGearPage) page).DIB.Width;
        this.Bmhd.high = (ushort) ((ImGearPage) page).DIB.Height;
        this.Bmhd.xorg = (ushort) 0;
        this.Bmhd.yorg = (ushort) 0;
        this.Bmhd.mask = (byte) 0;
        this.Bmhd.pagew = (ushort) ((ImGearPage) page).DIB.Width;
        this.Bmhd.pageh = (ushort) ((ImGearPage) page).DIB.Height;
        this.ViewModeChunk.view_mode = 0U;
        this.Bmhd.wTranspColor = (ushort) 0;
      }

      /// <summary>
      /// Walks the chunks of one form, starting just after the form type, until FormSize is covered
      /// or fewer than 4 bytes remain. Each pass reads a chunk id and dispatches on it. The header
      /// chunk fills Bmhd, the body chunk records its position and possibly its data offset, the
      /// view-mode chunk sets view_mode, the color map builds Palette, and any other chunk is
      /// skipped along with its pad byte. The counter index1 advances by length plus 8 for the id
      /// and size fields.
      /// </summary>
      public void ParseChunks(EndianStream stream, ref int PageNum)
      {
        uint length;
        // index1 starts at 4 because the 4-byte form type was read before this method; it is
        // compared with FormSize as declared in the form header.
        for (uint index1 = 4; index1 < this.FormSize; index1 += length + 8U)
        {
          // Stops the walk when less than one chunk id is left, whatever FormSize says.
          if ((long) (stream.Length - stream.Position) >= 4L)
          {
            uint chunkId = (uint) stream.ReadInt32();
            length = 4U;
            switch (chunkId)
            {
              case 1112361028:
                // pos records where the chunk id starts, 4 bytes before the current position.
                this.Bmhd.pos = (uint) (stream.Position - 4L);
                this.Bmhd.length = (uint) stream.ReadInt32();
                length += 4U;
                // The header chunk fields are read in fixed order: four 16-bit values, four bytes,
                // a 16-bit transparent color, two aspect bytes and two 16-bit page sizes, 20 bytes
                // in all. By the last step length is 20, so index1 advances by 28.
                this.Bmhd.wide = (ushort) stream.ReadInt16();
                length = 2U;
                this.Bmhd.high = (ushort) stream.ReadInt16();
                length += 2U;
                this.Bmhd.xorg = (ushort) stream.ReadInt16();
                length += 2U;
                this.Bmhd.yorg = (ushort) stream.ReadInt16();
                length += 2U;
                this.Bmhd.planes = stream.ReadByte();
                ++length;
                this.Bmhd.mask = stream.ReadByte();
                ++length;
                this.Bmhd.compression = stream.ReadByte();
                ++length;
                this.Bmhd.pad = stream.ReadByte();
                ++length;
                this.Bmhd.wTranspColor = (ushort) stream.ReadInt16();
                length += 2U;
                this.Bmhd.bXAspt = stream.ReadByte();
                ++length;
                this.Bmhd.bYAspt = stream.ReadByte();
                ++length;
                this.Bmhd.pagew = (ushort) stream.ReadInt16();
                length += 2U;
                this.Bmhd.pageh = (ushort) stream.ReadInt16();
                length += 2U;
                continue;
              case 1112491097:
                this.BodyChunk.pos = (uint) (stream.Position - 4L);
                this.BodyChunk.length = (uint) stream.ReadInt32();
                length = this.BodyChunk.length;
                // The data offset is kept only for the body whose turn finds PageNum at 0, and
                // PageNum is decremented for every body, so the caller's page index selects which
                // body DecodePixels later reads.
                if (PageNum == 0)
                  this.BodyChunk.offset = (uint) stream.Position;
                --PageNum;
                stream.Seek((long) this.BodyChunk.length, IGSeekOrigin.CURRENT);
                // Chunk data of odd length is followed by one pad byte, which is skipped here so
                // the next id is read from the right place.
                if ((uint) this.BodyChunk.length % 2U == 1U)
                {
                  stream.Seek(1L, IGSeekOrigin.CURRENT);
                  continue;
                }
                continue;
              case 1128353095:
                this.ViewModeChunk.pos = (uint) (stream.Position - 4L);
                this.ViewModeChunk.length = (uint) stream.ReadInt32();
                length += 4U;
                // After this read length is 4, so index1 advances by 12 for the view-mode chunk.
                this.ViewModeChunk.view_mode = (uint) stream.ReadInt32();
                length = 4U;
                continue;
              case 1129136464:
                this.ColorMapChunk.pos = (uint) (stream.Position - 4L);
                this.ColorMapChunk.length = (uint) stream.ReadInt32();
                // One palette entry per three bytes, read as red, green and blue: a 48-byte color
                // map gives 16 entries.
                this.Palette = new ImGearRGBQuad[(long) (this.ColorMapChunk.length / 3U)];
                int index2 = 0;
                length = 0U;
                while (index2 < (int) this.ColorMapChunk.length / 3)
                {
                  this.Palette[index2].Red = stream.ReadByte();
                  ++length;
                  this.Palette[index2].Green = stream.ReadByte();
                  ++length;
                  this.Palette[index2].Blue = stream.ReadByte();
                  ++length;
                  ++index2;
                }
                // length counts the bytes read; an odd count, such as 9 for three entries, skips
                // one pad byte and is counted as 10.
                if ((int) length % 2 == 1)
                {
                  ++length;
                  stream.Seek(1L, IGSeekOrigin.CURRENT);
                  continue;
                }
                continue;
              default:
                // Unknown chunks are skipped by their declared size, plus a pad byte when that
                // size is odd.
                uint chunkLength = (uint) stream.ReadInt32();
                length = chunkLength;
                stream.Seek((long) chunkLength, IGSeekOrigin.CURRENT);
                if ((uint) chunkLength % 2U == 1U)
                {
                  stream.Seek(1L, IGSeekOrigin.CURRENT);
                  continue;
                }
                continue;
            }
          }
          else
            break;
        }
      }

      /// <summary>
      /// Reads the size and type that follow a form signature. When the type matches the value
      /// ParseChunks expects, FormSize is stored and the chunks are parsed. Otherwise the stream
      /// seeks forward by the header's current FormSize less 4.
      /// </summary>
      public void ReadForm(EndianStream stream, ref int PageNum)
      {
        uint formSize = (uint) stream.ReadInt32();
        int formType = (int) stream.ReadInt32();
        if ((uint) formType == 1229734477U)
        {
          this.FormSize = formSize;
          this.ParseChunks(stream, ref PageNum);
        }
        else
          stream.Seek((long) (this.FormSize - 4U), IGSeekOrigin.CURRENT);
      }

      /// <summary>
      /// Handles a list of forms. After the list size and one 32-bit id, each pass discards a
      /// 32-bit word and branches on chunkId, which changes only in the zero case. That case reads
      /// a form size and type, parses the chunks when the type matches the value ReadForm accepts,
      /// and otherwise skips the form. The form-signature case delegates to ReadForm, and any other
      /// id reads a size and skips that many bytes. index tracks how much of listSize has been
      /// consumed.
      /// </summary>
      public void ReadChunkList(EndianStream stream, ref int PageNum)
      {
        uint listSize = (uint) stream.ReadInt32();
        uint chunkId = (uint) stream.ReadInt32();
        for (uint index = 4; index < listSize;)
        {
          stream.ReadInt32();
          index += 4U;
          switch (chunkId)
          {
            case 0:
              this.FormSize = (uint) stream.ReadInt32();
              index += 4U;
              chunkId = (uint) stream.ReadInt32();
              index += 4U;
              if ((int) chunkId == 1229734477)
              {
                this.ParseChunks(stream, ref PageNum);
                // ParseChunks has already consumed the form, so only the counter moves; the 4
                // bytes of the form type were counted just above.
                index += this.FormSize - 4U;
                continue;
              }
              index += this.FormSize - 4U;
              // The form is skipped unread: its size less the 4-byte type already read.
              stream.Seek((long) (this.FormSize - 4U), IGSeekOrigin.CURRENT);
              continue;
            case 1179603533:
              this.ReadForm(stream, ref PageNum);
              continue;
            default:
              this.FormSize = (uint) stream.ReadInt32();
              index += 4U;
              index += this.FormSize;
              stream.Seek((long) this.FormSize, IGSeekOrigin.CURRENT);
              continue;
          }
        }
      }

      /// <summary>
      /// Copies values from a metadata tree back into the header for writing. Only a tree in the
      /// ImGearIFF format with tag 37, the pair DecodeHeader creates, is used. Of its leaves, tags
      /// 2 and 3 set the origin, 5 the mask, 10 the view mode and 11 the transparent color, each
      /// only when the boxed data has the exact type tested; other tags, including width and
      /// height, are ignored. Non-leaf children are passed over, and the first leaf in another
      /// format ends the loop.
      /// </summary>
      private void ApplyMetadata(ImGearMetadataNode imMetadataNode)
      {
        if (imMetadataNode == null || !(imMetadataNode is ImGearMetadataTree))
          return;
        ImGearMetadataTree imGearMetadataTree = (ImGearMetadataTree) imMetadataNode;
        if (imGearMetadataTree.Format != ImGearMetadataFormats.ImGearIFF || imGearMetadataTree.Tag != 37)
          return;
        foreach (ImGearMetadataNode child in imGearMetadataTree.Children)
        {
          if (child is ImGearMetadataLeaf)
          {
            ImGearMetadataLeaf imGearMetadataLeaf = (ImGearMetadataLeaf) child;
            if (imGearMetadataLeaf.Format != ImGearMetadataFormats.ImGearIFF)
              break;
            switch (imGearMetadataLeaf.Tag)
            {
              case 2:
                if (imGearMetadataLeaf.Data is ushort)
                {
                  this.Bmhd.xorg = (ushort) imGearMetadataLeaf.Data;
                  continue;
                }
                continue;
              case 3:
                if (imGearMetadataLeaf.Data is ushort)
                {
                  this.Bmhd.yorg = (ushort) imGearMetadataLeaf.Data;
                  continue;
                }
                continue;
              case 5:
                if (imGearMetadataLeaf.Data is char || imGearMetadataLeaf.Data is byte)
                {
                  this.Bmhd.mask = (byte) imGearMetadataLeaf.Data;
                  continue;
                }
                continue;
              case 10:
                if (imGearMetadataLeaf.Data is uint)
                {
                  this.ViewModeChunk.view_mode = (uint) imGearMetadataLeaf.Data;
                  continue;
                }
                continue;
              case 11:
                if (imGearMetadataLeaf.Data is ushort)
                {
                  this.Bmhd.wTranspColor = (ushort) imGearMetadataLeaf.Data;
                  continue;
                }
                continue;
              default:
                continue;
            }
          }
        }
      }

      /// <summary>
      /// A compression byte of 0 means NONE and any other value means RLE, since a byte cannot be
      /// below 0. The decoders only expand rows when the byte is exactly 1.
      /// </summary>
      public override ImGearCompressions CommonCompression => this.Bmhd.compression <= (byte) 0 ? ImGearCompressions.NONE : ImGearCompressions.RLE;
    }

    /// <summary>
    /// Declares no members of its own beyond an empty constructor.
    /// </summary>
    private class IffOptions : Codecs.FormatOptions
    {
      public IffOptions()
      {
      }
    }
  }
}
