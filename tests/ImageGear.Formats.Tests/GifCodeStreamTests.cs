using System.Collections.Generic;
using System.Text;
using ImageGear.Core;
using ImageGear.Formats;
using Xunit;

namespace ImageGear.Formats.Tests
{
    // A GIF that the test writes by hand is loaded through the GIF codec and its colour indexes
    // compared.
    public class GifCodeStreamTests
    {
        // An 8-bit GIF of the given size with a grey palette and the given LZW codes, each written
        // at the width the decoder reads it at.
        private static byte[] Gif(int width, int height, List<int[]> codes)
        {
            var b = new List<byte>(Encoding.ASCII.GetBytes("GIF89a"));
            b.AddRange(new[] { (byte)width, (byte)(width >> 8), (byte)height, (byte)(height >> 8), (byte)0xF7, (byte)0, (byte)0 });
            for (int i = 0; i < 256; i++)
                b.AddRange(new[] { (byte)i, (byte)i, (byte)i });
            b.AddRange(new byte[] { 0x2C, 0, 0, 0, 0, (byte)width, (byte)(width >> 8), (byte)height, (byte)(height >> 8), 0, 8 });
            var packed = new List<byte>();
            int buffer = 0, count = 0;
            foreach (int[] code in codes)
            {
                buffer |= code[0] << count;
                count += code[1];
                for (; count >= 8; count -= 8, buffer >>= 8)
                    packed.Add((byte)buffer);
            }
            if (count > 0)
                packed.Add((byte)buffer);
            for (int at = 0; at < packed.Count; at += 255)
            {
                int length = System.Math.Min(255, packed.Count - at);
                b.Add((byte)length);
                b.AddRange(packed.GetRange(at, length));
            }
            b.Add(0);
            b.Add((byte)';');
            return b.ToArray();
        }

        // Once the string table is full, an encoder may go on with 12-bit codes and no clear code;
        // the last entry, 4095, keeps the string it was given when the table filled.
        [Fact]
        public void AGifThatGoesOnPastAFullStringTableKeepsItsLastEntry()
        {
            var codes = new List<int[]> { new[] { 256, 9 } };
            var pixels = new List<int>();
            int next = 258, width = 9;
            System.Action<int, int[]> add = (code, output) =>
            {
                codes.Add(new[] { code, width });
                pixels.AddRange(output);
                if (codes.Count > 2 && next < 4096 && ++next == 1 << width && width < 12)
                    width++;
            };
            for (int k = 0; k < 3839; k++)
                add(k * 7 % 256, new[] { k * 7 % 256 });
            add(5, new[] { 5 });
            add(6, new[] { 6 });
            add(4095, new[] { 3837 * 7 % 256, 3838 * 7 % 256 });
            codes.Add(new[] { 257, width });
            Assert.Equal(61 * 63, pixels.Count);

            ImGearRasterPage loaded = Pages.Load(Pages.Format("App.Core.GifCodec"), Gif(61, 63, codes),
                Pages.Make(61, 63, ImGearColorSpaceIDs.Indexed, new[] { 8 }));

            for (int y = 0; y < 63; y++)
                for (int x = 0; x < 61; x++)
                    Assert.Equal(pixels[y * 61 + x], loaded.DIB.GetPixelCopy(x, y)[0]);
        }
    }
}
