/*
 * Reads single-page raster images stored as a sequence of typed, length-prefixed records.
 * DecodeHeader calls WpgHeader.ReadFileRecords, which walks the records and remembers several
 * things: where the bitmap record's body starts, its kind (1 or 2), its size and depth, and any
 * palette. CreatePage sizes the page and its resolution from that header. DecodePixels seeks back
 * to the saved bitmap start and rereads that bitmap header to reach the pixel data, then expands
 * run-length coded rows according to the channel depth. The WpgHeader from DecodeHeader is the
 * state shared by these calls, so it must be produced first. WritePage only checks that saving
 * parameters can be obtained for the page.
 */
using System;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageFormats
{
  internal partial class WpgCodec : RasterFormatBase
  {
    public override ConversionResult PrepareSavingParams(
      ImGearRasterPage page,
      Codecs.FormatOptions frmtOptions,
      ImGearCompressions compression,
      ImGearSaveOptions saveOptions,
      bool allocateBuffers)
    {
      return null;
    }

    public WpgCodec()
    {
      this.RegisterFormat();
      this.InitializeCodec();
    }

    public override ImGearRasterPage CreatePage(
      FormatInfoBase formatHeader)
    {
      ImGearRasterPage igPage = null;
      WpgCodec.WpgHeader wpgHeader = (WpgCodec.WpgHeader) formatHeader;
      // The single channel takes the record's depth; DecodePixels handles depths 1, 4 and 8.
      int[] channelDepths = new int[1] { (int) wpgHeader.depth };
      igPage = new ImGearRasterPage((int) wpgHeader.width, (int) wpgHeader.height, new ImGearColorSpace(ImGearColorSpaceIDs.RGB), channelDepths, false);
      ImGearResolution igResolution = default(ImGearResolution);
      igResolution.Units = ImGearResolutionUnits.INCHES;
      // Resolution comes from whichever bitmap record was read: kind 1 uses bitmapRecord and any
      // other kind uses extendedBitmapRecord. The full 16-bit values are used here, not the
      // byte-sized xResolution and yResolution copies.
      igResolution.XNumerator = wpgHeader.bitmapRecordKind == (byte) 1 ? (int) wpgHeader.bitmapRecord.hres : (int) wpgHeader.extendedBitmapRecord.hres;
      igResolution.YNumerator = wpgHeader.bitmapRecordKind == (byte) 1 ? (int) wpgHeader.bitmapRecord.vres : (int) wpgHeader.extendedBitmapRecord.vres;
      igResolution.XDenominator = igResolution.YDenominator = 1;
      igPage.DIB.ImageResolution = (IImGearResolution) igResolution;
      igPage.Metadata.Child = (ImGearMetadataNode) ((FormatInfoBase) wpgHeader).Metadata;
      return igPage;
    }

    public override bool CanBeDetected(EndianStream igStream)
    {
      bool detected = false;
      byte[] signature = new byte[10];
      if (igStream.CheckLength(9L))
      {
        signature = igStream.ReadBytes(signature.Length);
        // Bytes 0 to 3 must match four fixed values and bytes 8 and 9 must be 1 and 22; bytes 4 to
        // 7 are not checked. The read advances the stream by ten bytes.
        if ((int) signature[0] == (int) byte.MaxValue && (int) signature[1] == 87 && ((int) signature[2] == 80 && (int) signature[3] == 67) && ((int) signature[8] == 1 && (int) signature[9] == 22))
          detected = true;
      }
      return detected;
    }

    public override FormatInfoBase DecodeHeader(
      EndianStream stream,
      int PageNum,
      bool ReadMetaData,
      Codecs.FormatOptions frmtOptions)
    {
      WpgCodec.WpgHeader wpgHeader = new WpgCodec.WpgHeader();
      // When no bitmap record is found, or depth, width or height is 0, ReadFileRecords raises
      // INVALID_HEADER_FOR_FORMAT through ImGearException.ThrowError.
      wpgHeader.ReadFileRecords(stream);
      if (ReadMetaData)
        ((FormatInfoBase) wpgHeader).Metadata = new ImGearMetadataTree(ImGearMetadataFormats.ImGearWPG, 39);
      return (FormatInfoBase) wpgHeader;
    }

    public override Codecs.FormatOptions GetOptions()
    {
      return (Codecs.FormatOptions) null;
    }

    public override int GetPageCount(EndianStream Stream, Codecs.FormatOptions FrmtOptions) => 1;

    public override void WritePage(
      ImGearRasterPage page,
      EndianStream stream,
      int pageNum,
      ImGearCompressions compression,
      ImGearSavingModes saveMode,
      ImGearSaveOptions saveOptions,
      Codecs.FormatOptions frmtOptions)
    {
      // The saving parameters are disposed when the using block ends. A null result is reported as
      // INVALID_COMPRESSION with the incompatibility message.
      using (ConversionResult savingParams = base.GetSavingParams(page, frmtOptions, compression, saveOptions))
      {
        if (savingParams == null)
          ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPRESSION, "The image is incompatible with the output format and/or compression.", 39, (int) compression);
      }
    }

    private void InitializeCodec()
    {
    }

    private int GetRowLength(WpgCodec.WpgHeader header)
    {
      // Gives the number of bytes in a packed row: 8/depth pixels fit in a byte, and a partly used
      // last byte adds one. For width 10 at depth 4, 8/4 is 2 pixels per byte, 10/2 is 5 with
      // remainder 0, so the row is 5 bytes. For width 10 at depth 1, 10/8 is 1 with remainder 2,
      // so the row is 2 bytes. At depth 8 the length equals the width.
      int rowLength = (int) (header.width / (8 / header.depth));
      if (header.width % (8 / header.depth) > 0)
        ++rowLength;
      return rowLength;
    }

    private void DecodeBilevelRows(EndianStream stream, RunLengthDib dib, WpgCodec.WpgHeader header)
    {
      int length = this.GetRowLength(header);
      ByteRunDecoder decoder = new ByteRunDecoder();
      byte[] rowBuffer = new byte[length];
      int RunLength = 0;
      int[] p = PixelStorage.b(dib.Width);
      int row = 0;
      // After each DecodeRuns call, a positive RunLength is taken as a number of rows that repeat
      // the last row, and zero as a new packed row in rowBuffer.
      while (row < header.height)
      {
        decoder.DecodeRuns(stream, rowBuffer, 0, length, ref RunLength);
        if (RunLength > 0)
        {
          // A repeat count larger than the number of rows left stops at header.height.
          while (row < header.height && RunLength > 0)
          {
            --RunLength;
            // p is kept across iterations, so a repeated row compacts the same pixel array that
            // produced the previous row.
            dib.RowRuns[row] = PixelStorage.CompactRow(p);
            ++row;
          }
        }
        else
        {
          PixelStorage.a(rowBuffer, 0, p, dib.Width);
          dib.RowRuns[row] = PixelStorage.CompactRow(p);
          ++row;
        }
      }
    }

    private void Decode4BitRows(EndianStream stream, ArrayDIB dib, WpgCodec.WpgHeader header)
    {
      int length = this.GetRowLength(header);
      ImGearArrayRef previousRow;
      ImGearArrayRef currentRow;
      ByteRunDecoder decoder = new ByteRunDecoder();
      byte[] rowBuffer = new byte[length];
      int RunLength = 0;
      int row = 0;
      while (row < header.height)
      {
        decoder.DecodeRuns(stream, rowBuffer, 0, length, ref RunLength);
        if (RunLength > 0)
        {
          // A repeat copies the row above it, so a repeat before row 0 is rejected as a bad file.
          if (row == 0)
            ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Row repeat found before the first row.");
          while (row < header.height && RunLength > 0)
          {
            --RunLength;
            previousRow = dib.GetRaster(row - 1);
            currentRow = dib.GetRaster(row);
            // The source array is currentRow.Content read at previousRow's offset, which treats
            // both rows as sharing one backing array. dib.Width elements are copied.
            Array.Copy((Array) currentRow.Content, previousRow.Offset, (Array) currentRow.Content, currentRow.Offset, dib.Width);
            ++row;
          }
        }
        else
        {
          currentRow = dib.GetRaster(row);
          // rowBuffer holds length packed bytes, and UnpackNibbles writes dib.Width values from
          // them into the row's place in the array.
          UnpackNibbles(rowBuffer, 0, (byte[]) currentRow.Content, currentRow.Offset, dib.Width);
          ++row;
        }
      }
    }

    private void Decode8BitRows(EndianStream stream, ArrayDIB dib, WpgCodec.WpgHeader header)
    {
      int length = this.GetRowLength(header);
      ByteRunDecoder decoder = new ByteRunDecoder();
      int RunLength = 0;
      ImGearArrayRef currentRow = dib.GetRaster(0);
      // The backing array is taken once from row 0 and reused for every row, with each row reached
      // by its own offset.
      byte[] content = (byte[]) currentRow.Content;
      int row = 0;
      while (row < header.height)
      {
        currentRow = dib.GetRaster(row);
        // At depth 8 a packed row is already one byte per pixel, so it is decoded directly into
        // the row's place in the array and needs no unpacking.
        decoder.DecodeRuns(stream, content, currentRow.Offset, length, ref RunLength);
        if (RunLength > 0)
        {
          // A repeat copies the row above it, so a repeat before row 0 is rejected as a bad file.
          if (row == 0)
            ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Row repeat found before the first row.");
          while (row < header.height && RunLength > 0)
          {
            --RunLength;
            ImGearArrayRef previousRow = dib.GetRaster(row - 1);
            currentRow = dib.GetRaster(row);
            // Copies length bytes, which at depth 8 is the full row width.
            Array.Copy((Array) content, previousRow.Offset, (Array) content, currentRow.Offset, length);
            ++row;
          }
        }
        else
          ++row;
      }
    }

    public override void DecodePixels(
      ImGearRasterPage igPage,
      EndianStream stream,
      FormatInfoBase UniHdr)
    {
      WpgCodec.WpgHeader header = (WpgCodec.WpgHeader) UniHdr;
      // Returns to the bitmap record body found by ReadFileRecords. Rereading its header leaves
      // the stream at the pixel data that follows it.
      stream.Seek((long) header.bitmapRecordStart, IGSeekOrigin.BEGIN);
      // Kind 1 has the five-field, 10-byte header; any other kind has the ten-field, 20-byte
      // extended header.
      if (header.bitmapRecordKind == 1)
        header.ReadBitmapHeader(stream);
      else
        header.ReadExtendedHeader(stream);
      // Chooses the decoder by the depth CreatePage gave the channel. Depth 1 expects a
      // RunLengthDib, depths 4 and 8 expect an ArrayDIB, and any other depth decodes nothing.
      switch (igPage.DIB.ChannelDepths[0])
      {
        case 1:
          this.DecodeBilevelRows(stream, (RunLengthDib) igPage.DIB, header);
          break;
        case 4:
          this.Decode4BitRows(stream, (ArrayDIB) igPage.DIB, header);
          break;
        case 8:
          this.Decode8BitRows(stream, (ArrayDIB) igPage.DIB, header);
          break;
      }
    }

    private partial class WpgHeader : FormatInfoBase
    {
      /// <summary>
      /// ReadFileRecords uses the length of fileid to know how many bytes to read, so the array
      /// must exist before it is called.
      /// </summary>
      public WpgHeader() => this.fileHeader.fileid = new byte[4];

      /// <summary>
      /// Reads five 16-bit fields in the stream's current byte order and reinterprets each one as
      /// unsigned.
      /// </summary>
      public void ReadBitmapHeader(EndianStream g)
      {
        this.bitmapRecord.width = (ushort) g.ReadInt16();
        this.bitmapRecord.height = (ushort) g.ReadInt16();
        this.bitmapRecord.depth = (ushort) g.ReadInt16();
        this.bitmapRecord.hres = (ushort) g.ReadInt16();
        this.bitmapRecord.vres = (ushort) g.ReadInt16();
      }

      /// <summary>
      /// Reads ten 16-bit fields in file order; note that y2 is read before x2 and y1.
      /// </summary>
      public void ReadExtendedHeader(EndianStream g)
      {
        this.extendedBitmapRecord.angle = (ushort) g.ReadInt16();
        this.extendedBitmapRecord.x1 = (ushort) g.ReadInt16();
        this.extendedBitmapRecord.y2 = (ushort) g.ReadInt16();
        this.extendedBitmapRecord.x2 = (ushort) g.ReadInt16();
        this.extendedBitmapRecord.y1 = (ushort) g.ReadInt16();
        this.extendedBitmapRecord.width = (ushort) g.ReadInt16();
        this.extendedBitmapRecord.height = (ushort) g.ReadInt16();
        this.extendedBitmapRecord.depth = (ushort) g.ReadInt16();
        this.extendedBitmapRecord.hres = (ushort) g.ReadInt16();
        this.extendedBitmapRecord.vres = (ushort) g.ReadInt16();
      }

      public void ReadFileRecords(EndianStream g)
      {
        // The fixed file header is 16 bytes: 4 id bytes, a 32-bit start, four single bytes and two
        // 16-bit values, all big-endian.
        g.ByteOrder = IGByteOrder.BIG_ENDIAN;
        this.fileHeader.fileid = g.ReadBytes(this.fileHeader.fileid.Length);
        this.fileHeader.start = (uint) g.ReadInt32();
        this.fileHeader.product = g.ReadByte();
        this.fileHeader.filetype = g.ReadByte();
        this.fileHeader.major = g.ReadByte();
        this.fileHeader.minor = g.ReadByte();
        this.fileHeader.key = (ushort) g.ReadInt16();
        this.fileHeader.reserved = (ushort) g.ReadInt16();
        // position starts just past the file header. It is advanced through each record's length
        // field and then past its body, so the next record can be found by seeking to it.
        long position = g.Position;
        this.bitmapRecordKind = (byte) 0;
        uint recordLength = 0;
        byte[] palette = new byte[1];
        bool hasPalette = false;
        // Scanning stops in three cases: at the byte before the end, at a type 16 record, or once
        // the bitmap and any palette it needs are known.
        while (g.Position != g.Length - 1L)
        {
          byte lengthForm;
          WpgCodec.WpgHeader.WPG_RECORD wpgRecord;
          wpgRecord.type = g.ReadByte();
          if ((int) wpgRecord.type != 16)
          {
            wpgRecord.length = g.ReadByte();
            wpgRecord.length2 = g.ReadByte();
            wpgRecord.length3 = g.ReadByte();
            wpgRecord.length4 = g.ReadByte();
            wpgRecord.length5 = g.ReadByte();
            // Five length bytes are read ahead, but position moves only past the bytes actually
            // used. It moves 2 for the type byte and a one-byte length, 2 more for a 16-bit length
            // after a 255 marker, and 2 more when that value's top bit is set.
            position += 2L;
            if ((int) wpgRecord.length == (int) byte.MaxValue)
            {
              lengthForm = (byte) 1;
              position += 2L;
              if ((int) wpgRecord.length3 > 127)
              {
                lengthForm = (byte) 2;
                position += 2L;
              }
            }
            else
              lengthForm = (byte) 0;
            switch (lengthForm)
            {
              case 0:
                recordLength = (uint) wpgRecord.length;
                break;
              case 1:
                // For example, the bytes 255, 0x34, 0x12 give (0x12 << 8) + 0x34 = 0x1234 = 4660.
                recordLength = (uint) ((int) wpgRecord.length3 << 8) + (uint) wpgRecord.length2;
                break;
              case 2:
                // The top bit of length3 marks this form and is masked off. The high word comes
                // from length3 and length2, the low word from length5 and length4. For example,
                // 255, 0x02, 0x80, 0x10, 0x00 gives 0x00020010.
                recordLength = (uint) (((int) wpgRecord.length3 & (int) sbyte.MaxValue) << 24) + ((uint) wpgRecord.length2 << 16) + ((uint) wpgRecord.length5 << 8) + (uint) wpgRecord.length4;
                break;
            }
            // Seeking to the start of the record body undoes the read-ahead of any unused length
            // bytes.
            g.Seek(position, IGSeekOrigin.BEGIN);
            switch (wpgRecord.type)
            {
              case 11:
                // Types 11 and 20 both describe the bitmap, and both save the body's start for
                // DecodePixels. The resolution copies are cast to a byte, which keeps only the low
                // 8 bits; for example, 300 becomes 44.
                this.bitmapRecordStart = (uint) position;
                this.bitmapRecordKind = (byte) 1;
                this.ReadBitmapHeader(g);
                this.width = (uint) this.bitmapRecord.width;
                this.height = (uint) this.bitmapRecord.height;
                this.depth = (byte) this.bitmapRecord.depth;
                this.xResolution = (byte) this.bitmapRecord.hres;
                this.yResolution = (byte) this.bitmapRecord.vres;
                break;
              case 14:
                // A palette record of 780 bytes or more is not read.
                if (recordLength < 780U)
                {
                  palette = g.ReadBytes((int) recordLength);
                  hasPalette = true;
                }
                break;
              case 15:
                // These values are stored but do not affect width, height or depth.
                this.bitmapSize.startdata = (ushort) g.ReadInt16();
                this.bitmapSize.count = (ushort) g.ReadInt16();
                this.bitmapSize.width = (ushort) g.ReadInt16();
                this.bitmapSize.height = (ushort) g.ReadInt16();
                break;
              case 20:
                this.bitmapRecordStart = (uint) position;
                this.bitmapRecordKind = (byte) 2;
                this.ReadExtendedHeader(g);
                this.width = (uint) this.extendedBitmapRecord.width;
                this.height = (uint) this.extendedBitmapRecord.height;
                this.depth = (byte) this.extendedBitmapRecord.depth;
                this.xResolution = (byte) this.extendedBitmapRecord.hres;
                this.yResolution = (byte) this.extendedBitmapRecord.vres;
                break;
            }
          }
          else
            break;
          // Scanning stops once a bitmap record is known and either its depth is 24 or a palette
          // has already been seen. Otherwise it continues, so a palette record after the bitmap
          // can still be picked up.
          if (this.bitmapRecordKind > (byte) 0)
          {
            if ((int) this.depth < 24 && hasPalette)
              break;
            if ((int) this.depth == 24)
              break;
          }
          // Moves to the next record, however much of this one was read.
          position += (long) recordLength;
          g.Seek(position, IGSeekOrigin.BEGIN);
        }
        if (this.bitmapRecordKind == (byte) 0 || this.depth == (byte) 0 || this.width == 0U || (int) this.height == 0)
        {
          ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Image type or depth or width or height is 0.");
        }
        else
        {
          switch (this.depth)
          {
            case 1:
              // Depth 1 always gets a black and white palette, whether or not the file had one.
              this.Palette = new ImGearRGBQuad[2];
              this.Palette[0].Red = (byte) 0;
              this.Palette[0].Green = (byte) 0;
              this.Palette[0].Blue = (byte) 0;
              this.Palette[1].Red = (byte) byte.MaxValue;
              this.Palette[1].Green = (byte) byte.MaxValue;
              this.Palette[1].Blue = (byte) byte.MaxValue;
              break;
            case 4:
            case 8:
              if (hasPalette)
              {
                // The entry count comes from PaletteHelper for the depth. The first 4 palette
                // bytes are skipped, then each entry takes three consecutive bytes as red, green
                // and blue. Sixteen entries need at least 52 bytes, since the last one reads bytes
                // 49 to 51; a shorter record leaves the later entries unset.
                this.Palette = new ImGearRGBQuad[PaletteHelper.GetEntryCount((int) this.depth)];
                int entry = 0;
                int offset;
                for (offset = 4; entry < this.Palette.Length && palette.Length > offset + 2; ++offset)
                {
                  this.Palette[entry].Red = palette[offset];
                  this.Palette[entry].Green = palette[++offset];
                  this.Palette[entry].Blue = palette[++offset];
                  ++entry;
                }
                break;
              }
              break;
          }
        }
      }

      /// <summary>
      /// Every bitmap this header describes reports RLE as its compression.
      /// </summary>
      public override ImGearCompressions CommonCompression => ImGearCompressions.RLE;
    }

    private class WpgOptions : Codecs.FormatOptions
    {
    }
  }
}
