using System.IO;
using ImageGear.Core;
using ImageGear.Formats;
using Xunit;

namespace ImageGear.ImageFormats.Tests
{
    // 023's TGA format: a 32-bit image whose rows are stored from the right.
    public class TgaRightToLeftTests
    {
        private const int Width = 2, Height = 2;

        // The picture: RGBA, row by row from the top.
        private static readonly byte[] Picture =
        {
            255, 0, 0, 255,    0, 255, 0, 128,
            0, 0, 255, 64,     10, 20, 30, 40,
        };

        // An uncompressed true-colour TGA (type 2, 32 bits a pixel, 8 alpha bits, right-to-left): the rows
        // from the bottom up, each from its rightmost pixel, in blue-green-red-alpha order.
        private static byte[] TgaFile()
        {
            var file = new MemoryStream();
            var w = new BinaryWriter(file);
            w.Write(new byte[] { 0, 0, 2, 0, 0, 0, 0, 0, 0, 0, 0, 0 });
            w.Write((short)Width); w.Write((short)Height); w.Write((byte)32); w.Write((byte)0x18);
            for (int row = Height - 1; row >= 0; row--)
                for (int x = Width - 1; x >= 0; x--)
                    foreach (int c in new[] { 2, 1, 0, 3 })
                        w.Write(Picture[(row * Width + x) * 4 + c]);
            return file.ToArray();
        }

        [Fact]
        public void A32BitImageStoredFromTheRightIsReadMirrored()
        {
            IImGearFormat tga = Pages.Format("ImageFormats.TgaFormat");
            ImGearRasterPage page = Pages.Make(Width, Height, ImGearColorSpaceIDs.RGBA, new[] { 8, 8, 8, 8 });
            Pages.Read(tga, TgaFile(), page);
            Assert.Equal(Picture, Pages.Pixels(page));
        }
    }
}
