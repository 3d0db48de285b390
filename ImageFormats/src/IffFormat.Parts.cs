// Written for the build from its callers (IffFormat.cs): the halves of IffFormat that the file uses and
// no part holds, from the public IFF ILBM layout: the format's identity in the format list; the header
// chunks the reader fills (BMHD's fields, BODY, CAMG, CMAP, each with its position and length) and the
// FORM size; how a row is decoded (CreatePage chooses it); the 4-bit row unpacking; and the writing of
// a page (the inverse of the readers): PrepareSavingParams, WriteHeader (FORM, ILBM, BMHD, CMAP and
// BODY, with the FORM and BODY sizes that WritePage completes) and WriteImageData (each row as
// interleaved bit planes, plane 0 first; 24-bit pixels as 8 red, 8 green and 8 blue planes gathered by
// GatherPlaneBits; each plane row written by WriteRows).
using System;
using System.Collections;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageFormats
{
  internal partial class IffFormat
  {
    // The IFF format's identity in the format list.
    private void Initialize()
    {
      formatId = ImGearFormats.IFF;
      formatName = "IFF";
      fullFormatName = "Amiga IFF Interleaved Bitmap";
      defaultFileExtension = "iff;ilbm;lbm";
      mimeTypeName = "image/x-ilbm";
    }

    public override ConversionResult PrepareSavingParams(ImGearRasterPage page, Codecs.FormatOptions frmtOptions, ImGearCompressions compression, ImGearSaveOptions saveOptions, bool allocateBuffers)
    {
      if (compression != ImGearCompressions.AUTO && compression != ImGearCompressions.NONE && compression != ImGearCompressions.RLE)
        return null;
      ArrayList formats = new ArrayList();
      formats.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 1, 0, null));
      formats.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 4, 0, null));
      formats.Add(new PixelFormat(ImGearColorSpaceIDs.Indexed, 8, 0, null));
      formats.Add(new PixelFormat(ImGearColorSpaceIDs.RGB, 8, 0, null));
      return RasterConversion.PrepareForSave(page, formats, saveOptions, allocateBuffers);
    }

    private delegate void PixelDecoder(ImGearRasterPage page, EndianStream stream, IffFormat.IffHeader header);

    private static void CopyNibbles(byte[] source, int sourceOffset, byte[] target, int targetOffset, int count)
    {
      for (int x = 0; x < count; x++)
      {
        byte packed = source[sourceOffset + x / 2];
        target[targetOffset + x] = (byte) ((x % 2) == 0 ? packed >> 4 : packed & 0x0F);
      }
    }

    private static int PlaneCount(int[] depths)
    {
      int bits = 0;
      foreach (int depth in depths)
        bits += depth;
      return bits;
    }

    private void WriteImageData(IffHeader header, ImGearRasterPage page, EndianStream stream, ConversionResult savingParams, ImGearCompressions compression)
    {
      ImGearDIB dib = page.DIB;
      int width = dib.Width;
      int planes = header.Bmhd.planes;
      int rowBytes = (width + 15 >> 4) << 1;
      byte[] data = new byte[rowBytes * planes];
      byte[] bits = new byte[rowBytes];
      byte[] pixels = new byte[(width + 7) / 8 * 24];
      byte[] planeBytes = new byte[24];
      for (int y = 0; y < dib.Height; y++)
      {
        ImGearArrayRef raster = savingParams.PassThrough
          ? RasterConversion.FetchRaster(dib, y, savingParams)
          : RasterConversion.FetchConvertedRaster(dib, y, savingParams);
        Array.Clear(data, 0, data.Length);
        if (planes == 1)
        {
          int[] runs = (int[]) raster.Content ?? PixelStorage.CreateEmptyRow(width);
          PixelStorage.UnpackRow(runs, data, 0, width);
        }
        else if (planes == 24)
        {
          byte[] content = (byte[]) raster.Content;
          Array.Clear(pixels, 0, pixels.Length);
          for (int x = 0; x < width; x++)
          {
            pixels[3 * x] = content[raster.Offset + 3 * x + 2];
            pixels[3 * x + 1] = content[raster.Offset + 3 * x + 1];
            pixels[3 * x + 2] = content[raster.Offset + 3 * x];
          }
          for (int column = 0; column < (width + 7) / 8; column++)
          {
            Array.Clear(planeBytes, 0, planeBytes.Length);
            GatherPlaneBits(pixels, planeBytes, column * 24);
            for (int plane = 0; plane < 24; plane++)
              data[plane * rowBytes + column] = planeBytes[plane];
          }
        }
        else
        {
          byte[] content = (byte[]) raster.Content;
          for (int x = 0; x < width; x++)
          {
            int value = content[raster.Offset + x];
            for (int plane = 0; plane < planes; plane++)
            {
              if (((value >> plane) & 1) != 0)
                data[plane * rowBytes + x / 8] |= (byte) (128 >> (x % 8));
            }
          }
        }
        WriteRows(stream, data, data.Length, planes, rowBytes, compression);
      }
    }

    private partial class IffHeader
    {
      public BitmapHeaderChunk Bmhd;
      public BodyChunkInfo BodyChunk;
      public ViewModeChunkInfo ViewModeChunk;
      public ColorMapChunkInfo ColorMapChunk;
      // The size the FORM chunk gives: its type and chunks.
      public uint FormSize;
      public ImGearResolution Resolution;
      public PixelDecoder Decoder;

      public void WriteHeader(ImGearRasterPage page, ImGearCompressions compression, ConversionResult savingParams, EndianStream stream, ref long formSizePosition, ref long bodySizePosition)
      {
        int[] depths = savingParams.ChannelDepths ?? page.DIB.ChannelDepths;
        Bmhd.planes = (byte) PlaneCount(depths);
        Bmhd.compression = (byte) (compression == ImGearCompressions.RLE ? 1 : 0);
        Bmhd.bXAspt = Bmhd.bYAspt = 1;
        ImGearRGBQuad[] palette = Bmhd.planes <= 8 ? (savingParams.ColorSpaceAttribs.Palette ?? page.DIB.Palette) : null;

        stream.WriteInt32(0x464F524D);  // FORM
        formSizePosition = stream.Position;
        stream.WriteUInt32(0);
        stream.WriteInt32(0x494C424D);  // ILBM
        FormSize = 4;

        stream.WriteInt32(0x424D4844);  // BMHD
        stream.WriteInt32(20);
        stream.WriteUInt16(Bmhd.wide);
        stream.WriteUInt16(Bmhd.high);
        stream.WriteUInt16(Bmhd.xorg);
        stream.WriteUInt16(Bmhd.yorg);
        stream.WriteByteValue(Bmhd.planes);
        stream.WriteByteValue(Bmhd.mask);
        stream.WriteByteValue(Bmhd.compression);
        stream.WriteByteValue(Bmhd.pad);
        stream.WriteUInt16(Bmhd.wTranspColor);
        stream.WriteByteValue(Bmhd.bXAspt);
        stream.WriteByteValue(Bmhd.bYAspt);
        stream.WriteUInt16(Bmhd.pagew);
        stream.WriteUInt16(Bmhd.pageh);
        FormSize += 28;

        if (palette != null)
        {
          int length = palette.Length * 3;
          stream.WriteInt32(0x434D4150);  // CMAP
          stream.WriteInt32(length);
          foreach (ImGearRGBQuad color in palette)
          {
            stream.WriteByteValue(color.Red);
            stream.WriteByteValue(color.Green);
            stream.WriteByteValue(color.Blue);
          }
          if (length % 2 == 1)
          {
            stream.WriteByteValue(0);
            length++;
          }
          FormSize += (uint) (8 + length);
        }

        stream.WriteInt32(0x424F4459);  // BODY
        bodySizePosition = stream.Position;
        stream.WriteInt32(0);
        FormSize += 8;
      }
    }

    private struct BitmapHeaderChunk
    {
      public uint pos;
      public uint length;
      public ushort wide;
      public ushort high;
      public ushort xorg;
      public ushort yorg;
      public byte planes;
      public byte mask;
      public byte compression;
      public byte pad;
      public ushort wTranspColor;
      public byte bXAspt;
      public byte bYAspt;
      public ushort pagew;
      public ushort pageh;
    }

    private struct BodyChunkInfo
    {
      public uint pos;
      public uint length;
      // Where the pixel data of the page read starts.
      public uint offset;
    }

    private struct ViewModeChunkInfo
    {
      public uint pos;
      public uint length;
      public uint view_mode;
    }

    private struct ColorMapChunkInfo
    {
      public uint pos;
      public uint length;
    }
  }
}
