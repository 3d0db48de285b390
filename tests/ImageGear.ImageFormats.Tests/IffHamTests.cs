using System;
using System.IO;
using System.Text;
using ImageGear.Core;
using ImageGear.Formats;
using Xunit;

namespace ImageGear.ImageFormats.Tests
{
    // 023's IFF codec: an 8-plane hold-and-modify (HAM8) image.
    public class IffHamTests
    {
        private const int Width = 16;

        // Each pixel's eight plane bits: six value bits (planes 0 to 5) and two control bits (planes 6 and 7):
        // colour 1 of the map, then red set to 63, blue set to 0, green set to 32, then colour 0.
        private static readonly int[] Codes = { 0x01, 0xBF, 0x40, 0xE0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0 };

        // Six value bits stretch to eight: 63 gives 255, 32 gives 130.
        private static readonly byte[] Expected =
        {
            10, 20, 30,  255, 20, 30,  255, 20, 0,  255, 130, 0,
            0, 0, 0,  0, 0, 0,  0, 0, 0,  0, 0, 0,  0, 0, 0,  0, 0, 0,  0, 0, 0,  0, 0, 0,
            0, 0, 0,  0, 0, 0,  0, 0, 0,  0, 0, 0,
        };

        // An ILBM file (the public layout): BMHD (16 x 1, 8 planes, not compressed), a 2-colour CMAP, CAMG with
        // the HAM flag, and the BODY: the row's eight planes one after another, 16 bits each.
        private static byte[] HamFile()
        {
            var file = new MemoryStream();
            Action<string> id = s => file.Write(Encoding.ASCII.GetBytes(s), 0, 4);
            Action<int> u32 = v => { file.WriteByte((byte)(v >> 24)); file.WriteByte((byte)(v >> 16)); file.WriteByte((byte)(v >> 8)); file.WriteByte((byte)v); };
            Action<int> u16 = v => { file.WriteByte((byte)(v >> 8)); file.WriteByte((byte)v); };
            id("FORM"); u32(4 + 28 + 14 + 12 + 24); id("ILBM");
            id("BMHD"); u32(20); u16(Width); u16(1); u16(0); u16(0);
            file.WriteByte(8); file.WriteByte(0); file.WriteByte(0); file.WriteByte(0); u16(0); file.WriteByte(1); file.WriteByte(1); u16(Width); u16(1);
            id("CMAP"); u32(6);
            file.Write(new byte[] { 0, 0, 0, 10, 20, 30 }, 0, 6);
            id("CAMG"); u32(4); u32(0x800);
            id("BODY"); u32(16);
            var planes = new byte[16];
            for (int x = 0; x < Width; x++)
                for (int p = 0; p < 8; p++)
                    if ((Codes[x] & (1 << p)) != 0)
                        planes[p * 2 + x / 8] |= (byte)(0x80 >> (x % 8));
            file.Write(planes, 0, 16);
            return file.ToArray();
        }

        [Fact]
        public void AHam8ImageTakesItsControlAndValueBitsFromAllEightPlanes()
        {
            IImGearFormat iff = Pages.Format("ImageFormats.IffFormat");
            ImGearRasterPage page = Pages.Make(Width, 1, ImGearColorSpaceIDs.RGB, new[] { 8, 8, 8 });
            Pages.Read(iff, HamFile(), page, header =>
            {
                var field = header.GetType().GetField("Decoder");
                field.SetValue(header, Delegate.CreateDelegate(field.FieldType, iff, "DecodeHam"));
            });
            Assert.Equal(Expected, Pages.Pixels(page));
        }
    }
}
