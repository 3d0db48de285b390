using System.Collections.Generic;
using System.Reflection;
using System.Text;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.Tests;
using Xunit;

namespace ImageGear.CommonFormats.Tests
{
    // The IFD records and their field types (125's XQB, built as 187's TiffCodec): a big-endian
    // file that the test writes by hand, with SHORT, LONG, RATIONAL and ASCII fields held in the
    // record or at an offset, is found, its header read and its pixels decoded.
    public class IfdRecordTests
    {
        private static void U16(List<byte> b, int v) { b.Add((byte)(v >> 8)); b.Add((byte)v); }
        private static void U32(List<byte> b, int v) { U16(b, v >> 16); U16(b, v & 0xFFFF); }

        // One record: tag, field type, count, and the value (a SHORT sits in the high half) or offset.
        private static void Entry(List<byte> b, int tag, int type, int count, int value)
        {
            U16(b, tag); U16(b, type); U32(b, count);
            if (type == 3 && count == 1) { U16(b, value); U16(b, 0); } else U32(b, value);
        }

        private static byte[] BigEndianGreyTiff(int width, int height, byte[] pixels, string software)
        {
            const int entries = 12;
            int ifd = 8, after = ifd + 2 + entries * 12 + 4;
            int xres = after, yres = xres + 8, text = yres + 8;
            byte[] ascii = Encoding.ASCII.GetBytes(software + "\0");
            int data = text + ascii.Length;
            var b = new List<byte> { (byte)'M', (byte)'M' };
            U16(b, 42); U32(b, ifd);
            U16(b, entries);
            Entry(b, 256, 3, 1, width);
            Entry(b, 257, 4, 1, height);
            Entry(b, 258, 3, 1, 8);
            Entry(b, 259, 3, 1, 1);
            Entry(b, 262, 3, 1, 1);
            Entry(b, 273, 4, 1, data);
            Entry(b, 277, 3, 1, 1);
            Entry(b, 278, 4, 1, height);
            Entry(b, 279, 4, 1, pixels.Length);
            Entry(b, 282, 5, 1, xres);
            Entry(b, 283, 5, 1, yres);
            Entry(b, 305, 2, ascii.Length, text);
            U32(b, 0);
            U32(b, 300); U32(b, 1);
            U32(b, 200); U32(b, 1);
            b.AddRange(ascii);
            b.AddRange(pixels);
            return b.ToArray();
        }

        [Fact]
        public void ABigEndianTiffIsReadWithItsFieldsAndPixels()
        {
            const int width = 5, height = 3;
            var pixels = new byte[width * height];
            for (int i = 0; i < pixels.Length; i++)
                pixels[i] = (byte)(17 * i + 3);
            byte[] tiff = BigEndianGreyTiff(width, height, pixels, "test writer");

            ImGearMetadataTree metadata = null;
            ImGearRasterPage loaded = Pages.Load(Pages.Format("App.Core.TiffCodec"), tiff,
                Pages.Make(width, height, ImGearColorSpaceIDs.Grayscale, new[] { 8 }),
                header => metadata = (ImGearMetadataTree)header.GetType().GetProperty("Metadata", Pages.Any).GetValue(header));

            for (int y = 0; y < height; y++)
                for (int x = 0; x < width; x++)
                    Assert.Equal(pixels[y * width + x], loaded.DIB.GetPixelCopy(x, y)[0]);

            var fields = new Dictionary<int, object>();
            Collect(metadata, fields);
            Assert.Equal("test writer", fields[305]);
            var xres = (ImGearRationalInt)fields[282];
            Assert.Equal(300, xres.Numerator / xres.Denominator);
            Assert.Equal(height, System.Convert.ToInt32(First(fields[257])));
            Assert.Equal(width, System.Convert.ToInt32(First(fields[256])));
        }

        private static object First(object value)
        {
            var array = value as System.Array;
            return array == null ? value : array.GetValue(0);
        }

        private static void Collect(ImGearMetadataNode node, Dictionary<int, object> fields)
        {
            var leaf = node as ImGearMetadataLeaf;
            if (leaf != null)
            {
                fields[leaf.Tag] = leaf.Data;
                return;
            }
            var tree = node as ImGearMetadataTree;
            if (tree != null)
                foreach (ImGearMetadataNode child in tree.Children)
                    Collect(child, fields);
        }
    }
}
