using System;
using System.IO;
using System.Text;
using ImageGear.Core;
using ImageGear.Formats;
using Xunit;

namespace ImageGear.ImageFormats.Tests
{
    // 023's TGA format: a Truevision image is read into a page and the page saved as TGA again.
    public class TgaTests
    {
        private const int Width = 2, Height = 3;

        // The picture the test draws: RGB, row by row from the top.
        private static readonly byte[] Picture =
        {
            255, 0, 0,     0, 255, 0,
            0, 0, 255,     10, 20, 30,
            200, 100, 50,  1, 2, 3,
        };

        // A TGA file (the public layout): the 18-byte title of an uncompressed true-colour image
        // (type 2, 24 bits a pixel), the rows from the bottom up in blue-green-red order, and the
        // 26-byte footer of the new format (no extension or developer area).
        private static byte[] TgaFile()
        {
            var file = new MemoryStream();
            var w = new BinaryWriter(file);
            w.Write(new byte[] { 0, 0, 2, 0, 0, 0, 0, 0, 0, 0, 0, 0 });
            w.Write((short)Width); w.Write((short)Height); w.Write((byte)24); w.Write((byte)0);
            for (int row = Height - 1; row >= 0; row--)
                for (int x = 0; x < Width; x++)
                    for (int c = 2; c >= 0; c--)
                        w.Write(Picture[(row * Width + x) * 3 + c]);
            w.Write(0); w.Write(0); w.Write(Encoding.ASCII.GetBytes("TRUEVISION-XFILE.\0"));
            return file.ToArray();
        }

        // The file is loaded through the core's format list (refused at the page's
        // licence check), read into a page behind the check, and the page saved through the format
        // list as TGA: the file written reads back with the same pixels.
        [Fact]
        public void ATgaImageIsLoadedIntoAPageAndSavedWithTheSamePixels()
        {
            IImGearFormat tga = Pages.Format("ImageFormats.TgaFormat");
            Assert.Equal(ImGearFormats.TGA, tga.ID);
            byte[] file = TgaFile();

            Pages.Registered(tga, () =>
            {
                var refused = Assert.Throws<ImGearException>(() => ImGearFileFormats.LoadPage(new MemoryStream(file), 0));
                Assert.Equal(ImGearErrorCodes.NOT_LICENSED, refused.ErrorCode);

                ImGearRasterPage page = Pages.Make(Width, Height, ImGearColorSpaceIDs.RGB, new[] { 8, 8, 8 });
                Pages.Read(tga, file, page);
                Assert.Equal(Picture, Pages.Pixels(page));

                var saved = new MemoryStream();
                ImGearFileFormats.SavePage(page, saved, 0, ImGearSavingModes.OVERWRITE,
                    (ImGearSavingFormats)((int)ImGearFormats.TGA | ((int)ImGearCompressions.NONE << 16)));
                ImGearRasterPage back = Pages.Make(Width, Height, ImGearColorSpaceIDs.RGB, new[] { 8, 8, 8 });
                Pages.Read(tga, saved.ToArray(), back);
                Assert.Equal(Picture, Pages.Pixels(back));
            });
        }
    }
}
