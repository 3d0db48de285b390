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
      ConversionResult savingParams = (ConversionResult) null;
      return savingParams;
    }

    public WpgCodec()
    {
      this.RegisterFormat();
      this.InitializeCodec();
    }

    public override ImGearRasterPage CreatePage(
      FormatInfoBase formatHeader)
    {
      ImGearRasterPage igPage = (ImGearRasterPage) null;
      WpgCodec.WpgHeader wpgHeader = (WpgCodec.WpgHeader) formatHeader;
      int[] channelDepths = new int[1] { (int) wpgHeader.fq };
      igPage = new ImGearRasterPage((int) wpgHeader.fp, (int) wpgHeader.b, new ImGearColorSpace(ImGearColorSpaceIDs.RGB), channelDepths, false);
      ImGearResolution igResolution = default(ImGearResolution);
      igResolution.Units = ImGearResolutionUnits.INCHES;
      igResolution.XNumerator = wpgHeader.f == (byte) 1 ? (int) wpgHeader.fn.hres : (int) wpgHeader.fo.hres;
      igResolution.YNumerator = wpgHeader.f == (byte) 1 ? (int) wpgHeader.fn.vres : (int) wpgHeader.fo.vres;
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
      int rowLength = (int) (header.fp / (8 / header.fq));
      if (header.fp % (8 / header.fq) > 0)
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
      while (row < header.b)
      {
        decoder.DecodeRuns(stream, rowBuffer, 0, length, ref RunLength);
        if (RunLength > 0)
        {
          while (row < header.b && RunLength > 0)
          {
            --RunLength;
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
      while (row < header.b)
      {
        decoder.DecodeRuns(stream, rowBuffer, 0, length, ref RunLength);
        if (RunLength > 0)
        {
          if (row == 0)
            ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Row repeat found before the first row.");
          while (row < header.b && RunLength > 0)
          {
            --RunLength;
            previousRow = dib.GetRaster(row - 1);
            currentRow = dib.GetRaster(row);
            Array.Copy((Array) currentRow.Content, previousRow.Offset, (Array) currentRow.Content, currentRow.Offset, dib.Width);
            ++row;
          }
        }
        else
        {
          currentRow = dib.GetRaster(row);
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
      byte[] content = (byte[]) currentRow.Content;
      int row = 0;
      while (row < header.b)
      {
        currentRow = dib.GetRaster(row);
        decoder.DecodeRuns(stream, content, currentRow.Offset, length, ref RunLength);
        if (RunLength > 0)
        {
          if (row == 0)
            ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Row repeat found before the first row.");
          while (row < header.b && RunLength > 0)
          {
            --RunLength;
            ImGearArrayRef previousRow = dib.GetRaster(row - 1);
            currentRow = dib.GetRaster(row);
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
      stream.Seek((long) header.fs, IGSeekOrigin.BEGIN);
      if (header.f == 1)
        header.ReadBitmapHeader(stream);
      else
        header.ReadExtendedHeader(stream);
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
      public WpgHeader() => this.fl.fileid = new byte[4];

      public void ReadBitmapHeader(EndianStream g)
      {
        this.fn.width = (ushort) g.ReadInt16();
        this.fn.height = (ushort) g.ReadInt16();
        this.fn.depth = (ushort) g.ReadInt16();
        this.fn.hres = (ushort) g.ReadInt16();
        this.fn.vres = (ushort) g.ReadInt16();
      }

      public void ReadExtendedHeader(EndianStream g)
      {
        this.fo.angle = (ushort) g.ReadInt16();
        this.fo.x1 = (ushort) g.ReadInt16();
        this.fo.y2 = (ushort) g.ReadInt16();
        this.fo.x2 = (ushort) g.ReadInt16();
        this.fo.y1 = (ushort) g.ReadInt16();
        this.fo.width = (ushort) g.ReadInt16();
        this.fo.height = (ushort) g.ReadInt16();
        this.fo.depth = (ushort) g.ReadInt16();
        this.fo.hres = (ushort) g.ReadInt16();
        this.fo.vres = (ushort) g.ReadInt16();
      }

      public void ReadFileRecords(EndianStream g)
      {
        g.ByteOrder = IGByteOrder.BIG_ENDIAN;
        this.fl.fileid = g.ReadBytes(this.fl.fileid.Length);
        this.fl.start = (uint) g.ReadInt32();
        this.fl.product = g.ReadByte();
        this.fl.filetype = g.ReadByte();
        this.fl.major = g.ReadByte();
        this.fl.minor = g.ReadByte();
        this.fl.key = (ushort) g.ReadInt16();
        this.fl.reserved = (ushort) g.ReadInt16();
        long position = g.Position;
        this.f = (byte) 0;
        uint recordLength = 0;
        byte[] palette = new byte[1];
        bool hasPalette = false;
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
                recordLength = (uint) ((int) wpgRecord.length3 << 8) + (uint) wpgRecord.length2;
                break;
              case 2:
                recordLength = (uint) (((int) wpgRecord.length3 & (int) sbyte.MaxValue) << 24) + ((uint) wpgRecord.length2 << 16) + ((uint) wpgRecord.length5 << 8) + (uint) wpgRecord.length4;
                break;
            }
            g.Seek(position, IGSeekOrigin.BEGIN);
            switch (wpgRecord.type)
            {
              case 11:
                this.fs = (uint) position;
                this.f = (byte) 1;
                this.ReadBitmapHeader(g);
                this.fp = (uint) this.fn.width;
                this.b = (uint) this.fn.height;
                this.fq = (byte) this.fn.depth;
                this.fr = (byte) this.fn.hres;
                this.e = (byte) this.fn.vres;
                break;
              case 14:
                if (recordLength < 780U)
                {
                  palette = g.ReadBytes((int) recordLength);
                  hasPalette = true;
                }
                break;
              case 15:
                this.fm.startdata = (ushort) g.ReadInt16();
                this.fm.count = (ushort) g.ReadInt16();
                this.fm.width = (ushort) g.ReadInt16();
                this.fm.height = (ushort) g.ReadInt16();
                break;
              case 20:
                this.fs = (uint) position;
                this.f = (byte) 2;
                this.ReadExtendedHeader(g);
                this.fp = (uint) this.fo.width;
                this.b = (uint) this.fo.height;
                this.fq = (byte) this.fo.depth;
                this.fr = (byte) this.fo.hres;
                this.e = (byte) this.fo.vres;
                break;
            }
          }
          else
            break;
          if (this.f > (byte) 0)
          {
            if ((int) this.fq < 24 && hasPalette)
              break;
            if ((int) this.fq == 24)
              break;
          }
          position += (long) recordLength;
          g.Seek(position, IGSeekOrigin.BEGIN);
        }
        if (this.f == (byte) 0 || this.fq == (byte) 0 || this.fp == 0U || (int) this.b == 0)
        {
          ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, "Image type or depth or width or height is 0.");
        }
        else
        {
          switch (this.fq)
          {
            case 1:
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
                this.Palette = new ImGearRGBQuad[PaletteHelper.GetEntryCount((int) this.fq)];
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

      public override ImGearCompressions CommonCompression => ImGearCompressions.RLE;
    }

    private class WpgOptions : Codecs.FormatOptions
    {
    }
  }
}
