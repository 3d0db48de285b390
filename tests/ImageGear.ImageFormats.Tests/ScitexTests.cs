using System;
using System.IO;
using System.Text;
using ImageGear.Core;
using ImageGear.Formats;
using Xunit;

namespace ImageGear.ImageFormats.Tests
{
    // 023's Scitex CT codec: a continuous-tone CMYK image is read into a page and saved as Scitex again.
    public class ScitexTests
    {
        private const int Width = 3, Height = 2;

        // C, M, Y, K of each pixel, row by row.
        private static readonly byte[] Picture =
        {
            0, 10, 20, 30,     255, 0, 0, 0,      1, 2, 3, 4,
            100, 100, 0, 50,   0, 0, 0, 255,      9, 8, 7, 6,
        };

        private static void Text(Stream file, string text)
        {
            byte[] bytes = Encoding.ASCII.GetBytes(text);
            file.Write(bytes, 0, bytes.Length);
        }

        // A Scitex CT file (the public layout): the file name and the type "CT" in the file header,
        // the image header at 1024 (units, 4 separations, their mask, the size in units as 14-character
        // reals and in pixels as 12-character integers, scan direction), and from 2048 each row as
        // its C, M, Y and K planes, each padded to an even width, every value stored as 255 minus
        // the colour.
        private static byte[] ScitexFile()
        {
            var file = new MemoryStream();
            Text(file, "picture.sct".PadRight(80, '\0'));
            Text(file, "CT");
            Text(file, "000000000000");
            file.SetLength(1024); file.Position = 1024;
            file.WriteByte(1); file.WriteByte(4); file.WriteByte(0x0F); file.WriteByte(0x00);
            Text(file, "+1.0000000E+00"); Text(file, "+1.5000000E+00");
            Text(file, "000000000002"); Text(file, "000000000003");
            file.WriteByte(0);
            file.SetLength(2048); file.Position = 2048;
            for (int y = 0; y < Height; y++)
                for (int k = 0; k < 4; k++)
                {
                    for (int x = 0; x < Width; x++)
                        file.WriteByte((byte)(255 - Picture[(y * Width + x) * 4 + k]));
                    file.WriteByte(0);
                }
            return file.ToArray();
        }

        // The file is loaded through the core's format list (refused at the page's
        // licence check), read into a page behind the check, and saved through the format list as
        // Scitex CT: the file written reads back with the same pixels.
        [Fact]
        public void AScitexImageIsLoadedIntoAPageAndSavedWithTheSamePixels()
        {
            IImGearFormat sct = Pages.Format("ImageFormats.ScitexCodec");
            Assert.Equal(ImGearFormats.SCI, sct.ID);
            byte[] file = ScitexFile();

            Pages.Registered(sct, () =>
            {
                var refused = Assert.Throws<ImGearException>(() => ImGearFileFormats.LoadPage(new MemoryStream(file), 0));
                Assert.Equal(ImGearErrorCodes.NOT_LICENSED, refused.ErrorCode);

                ImGearRasterPage page = Pages.Make(Width, Height, ImGearColorSpaceIDs.CMYK, new[] { 8, 8, 8, 8 });
                Pages.Read(sct, file, page);
                Assert.Equal(Picture, Pages.Pixels(page));

                var saved = new MemoryStream();
                ImGearFileFormats.SavePage(page, saved, 0, ImGearSavingModes.OVERWRITE,
                    (ImGearSavingFormats)((int)ImGearFormats.SCI | ((int)ImGearCompressions.NONE << 16)));
                ImGearRasterPage back = Pages.Make(Width, Height, ImGearColorSpaceIDs.CMYK, new[] { 8, 8, 8, 8 });
                Pages.Read(sct, saved.ToArray(), back);
                Assert.Equal(Picture, Pages.Pixels(back));
            });
        }
    }
}
