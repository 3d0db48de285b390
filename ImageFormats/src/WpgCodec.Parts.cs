// Written for the build from its callers (WpgCodec.cs): the halves of WpgCodec that the file uses and no
// part holds, from the public WordPerfect Graphics (WPG 1) layout: the format's identity in the format
// list; the header's records as ReadFileRecords reads them (the 16-byte file header, the record header,
// the bitmap record of type 11 and the extended one of type 20, the bitmap-size record of type 15) and
// the values taken from them (width, height, depth, resolution, where the bitmap record starts and
// which of the two it is); the 4-bit row unpacking; and the bitmap run-length decoder: a byte with the
// high bit set repeats the next byte (count in the low bits) or, with count 0, gives the next byte's
// count of 0xFF bytes; otherwise it copies that many bytes, or with count 0 repeats the previous row
// the next byte's count of times (handed back as RunLength).
using System;
using ImageGear.Formats;

namespace ImageFormats
{
  internal partial class WpgCodec
  {
    // The WPG format's identity in the format list.
    private void RegisterFormat()
    {
      formatId = ImGearFormats.WPG;
      formatName = "WPG";
      fullFormatName = "WordPerfect Graphics";
      defaultFileExtension = "wpg";
      mimeTypeName = "image/x-wpg";
    }

    private static void UnpackNibbles(byte[] source, int sourceOffset, byte[] target, int targetOffset, int count)
    {
      for (int x = 0; x < count; x++)
      {
        byte packed = source[sourceOffset + x / 2];
        target[targetOffset + x] = (byte) ((x % 2) == 0 ? packed >> 4 : packed & 0x0F);
      }
    }

    private class ByteRunDecoder
    {
      private int pendingCount;
      private byte pendingValue;

      // Decodes one row; a row-repeat code met before the row's first byte is handed back as
      // RunLength and nothing is decoded.
      public void DecodeRuns(EndianStream stream, byte[] buffer, int offset, int length, ref int RunLength)
      {
        RunLength = 0;
        int filled = 0;
        while (filled < length)
        {
          if (pendingCount > 0)
          {
            int count = Math.Min(pendingCount, length - filled);
            ArrayResizer.a(buffer, offset + filled, count, pendingValue);
            filled += count;
            pendingCount -= count;
            continue;
          }
          byte code = stream.ReadByte();
          int runCount = code & 0x7F;
          if ((code & 0x80) != 0)
          {
            if (runCount != 0)
            {
              pendingValue = stream.ReadByte();
              pendingCount = runCount;
            }
            else
            {
              pendingValue = 0xFF;
              pendingCount = stream.ReadByte();
            }
          }
          else if (runCount != 0)
          {
            for (int i = 0; i < runCount; i++)
            {
              byte value = stream.ReadByte();
              if (filled < length)
                buffer[offset + filled] = value;
              filled++;
            }
          }
          else
          {
            int repeat = stream.ReadByte();
            if (filled == 0)
            {
              RunLength = repeat;
              return;
            }
          }
        }
      }
    }

    private partial class WpgHeader
    {
      public FileHeaderRecord fileHeader;
      public BitmapRecord bitmapRecord;
      public ExtendedBitmapRecord extendedBitmapRecord;
      public BitmapSizeRecord bitmapSize;
      // Width, height, depth and the resolution of the bitmap found.
      public uint width;
      public uint height;
      public byte depth;
      public byte xResolution;
      public byte yResolution;
      // Where the bitmap record starts, and which kind it is: 1 the bitmap record, 2 the extended one.
      public uint bitmapRecordStart;
      public byte bitmapRecordKind;

      public struct FileHeaderRecord
      {
        public byte[] fileid;
        public uint start;
        public byte product;
        public byte filetype;
        public byte major;
        public byte minor;
        public ushort key;
        public ushort reserved;
      }

      public struct BitmapRecord
      {
        public ushort width;
        public ushort height;
        public ushort depth;
        public ushort hres;
        public ushort vres;
      }

      public struct ExtendedBitmapRecord
      {
        public ushort angle;
        public ushort x1;
        public ushort y1;
        public ushort x2;
        public ushort y2;
        public ushort width;
        public ushort height;
        public ushort depth;
        public ushort hres;
        public ushort vres;
      }

      public struct BitmapSizeRecord
      {
        public ushort startdata;
        public ushort count;
        public ushort width;
        public ushort height;
      }

      public struct WPG_RECORD
      {
        public byte type;
        public byte length;
        public byte length2;
        public byte length3;
        public byte length4;
        public byte length5;
      }
    }
  }
}
