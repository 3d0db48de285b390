using System;
using System.IO;
using ImageGear.Core;
using ImageGear.Formats;
using Xunit;

namespace ImageGear.ImageFormats.Tests
{
    // 023's PCX codec: a PC Paintbrush image is read into a page and the page saved as PCX again.
    public class PcxTests
    {
        private const int Width = 3, Height = 2;

        private static readonly byte[] Picture =
        {
            10, 20, 30,   200, 200, 200,   0, 0, 0,
            255, 0, 0,    0, 255, 0,       0, 0, 255,
        };

        // A PCX file (the public layout): the 128-byte header of a version 5, run-length coded,
        // three-plane 24-bit image, then each row's red, green and blue planes (4 bytes a plane:
        // rows are even), runs marked by the two high bits of the count byte.
        private static byte[] PcxFile()
        {
            var file = new MemoryStream();
            var w = new BinaryWriter(file);
            w.Write(new byte[] { 0x0A, 5, 1, 8 });
            w.Write((short)0); w.Write((short)0); w.Write((short)(Width - 1)); w.Write((short)(Height - 1));
            w.Write((short)72); w.Write((short)72);
            w.Write(new byte[48]); w.Write((byte)0); w.Write((byte)3);
            w.Write((short)4); w.Write((short)1); w.Write((short)0); w.Write((short)0);
            w.Write(new byte[54]);
            for (int row = 0; row < Height; row++)
                for (int plane = 0; plane < 3; plane++)
                {
                    for (int x = 0; x < Width; x++)
                    {
                        byte value = Picture[(row * Width + x) * 3 + plane];
                        if (value >= 0xC0)
                            w.Write((byte)0xC1);
                        w.Write(value);
                    }
                    w.Write((byte)0);
                }
            return file.ToArray();
        }

        // The file is loaded through the core's format list (refused at the page's
        // licence check), read into a page behind the check, and saved through the format list as
        // PCX: the file written reads back with the same pixels.
        [Fact]
        public void APcxImageIsLoadedIntoAPageAndSavedWithTheSamePixels()
        {
            IImGearFormat pcx = Pages.Format("ImageFormats.PcxCodec");
            Assert.Equal(ImGearFormats.PCX, pcx.ID);
            byte[] file = PcxFile();

            Pages.Registered(pcx, () =>
            {
                var refused = Assert.Throws<ImGearException>(() => ImGearFileFormats.LoadPage(new MemoryStream(file), 0));
                Assert.Equal(ImGearErrorCodes.NOT_LICENSED, refused.ErrorCode);

                ImGearRasterPage page = Pages.Make(Width, Height, ImGearColorSpaceIDs.RGB, new[] { 8, 8, 8 });
                Pages.Read(pcx, file, page);
                Assert.Equal(Picture, Pages.Pixels(page));

                var saved = new MemoryStream();
                ImGearFileFormats.SavePage(page, saved, 0, ImGearSavingModes.OVERWRITE,
                    (ImGearSavingFormats)((int)ImGearFormats.PCX | ((int)ImGearCompressions.RLE << 16)));
                ImGearRasterPage back = Pages.Make(Width, Height, ImGearColorSpaceIDs.RGB, new[] { 8, 8, 8 });
                Pages.Read(pcx, saved.ToArray(), back);
                Assert.Equal(Picture, Pages.Pixels(back));
            });
        }

        // An 8-bit grey page is saved with its grey ramp as the 256-colour palette after the
        // pixels, which the reader takes back as the page's palette.
        [Fact]
        public void AGreyPageIsSavedWithItsRampAsThePalette()
        {
            IImGearFormat pcx = Pages.Format("ImageFormats.PcxCodec");
            ImGearRasterPage page = Pages.Make(4, 1, ImGearColorSpaceIDs.Grayscale, new[] { 8 });
            byte[] row = (byte[])page.DIB.GetRaster(0).Content;
            int offset = page.DIB.GetRaster(0).Offset;
            row[offset] = 0; row[offset + 1] = 0xC5; row[offset + 2] = 0xC5; row[offset + 3] = 7;

            Pages.Registered(pcx, () =>
            {
                var saved = new MemoryStream();
                ImGearFileFormats.SavePage(page, saved, 0, ImGearSavingModes.OVERWRITE,
                    (ImGearSavingFormats)((int)ImGearFormats.PCX | ((int)ImGearCompressions.RLE << 16)));
                byte[] bytes = saved.ToArray();
                Assert.Equal(12, bytes[bytes.Length - 769]);

                ImGearRasterPage back = Pages.Make(4, 1, ImGearColorSpaceIDs.Grayscale, new[] { 8 });
                Pages.Read(pcx, bytes, back);
                Assert.Equal(new byte[] { 0, 0xC5, 0xC5, 7 }, Pages.Pixels(back));
                Assert.Equal(256, back.DIB.Palette.Length);
                Assert.Equal(0xC5, back.DIB.Palette[0xC5].Green);
            });
        }
    }
}
