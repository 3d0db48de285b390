using System;
using System.IO;
using ImageGear.Core;
using ImageGear.Formats;
using Xunit;

namespace ImageGear.ImageFormats.Tests
{
    // 023's Sun raster codec: a RAS image is read into a page and the page saved as RAS again.
    public class SunRasterTests
    {
        private const int Width = 3, Height = 2;

        private static readonly byte[] Picture =
        {
            1, 2, 3,      0x80, 0x80, 0x80,   9, 9, 9,
            200, 0, 50,   200, 0, 50,         200, 0, 50,
        };

        // A Sun raster file (the public layout): eight big-endian header words (magic, width,
        // height, depth 24, length, type 2 = run-length coded, no colour map), then the rows in
        // blue-green-red order, each padded to 16 bits, coded with 0x80 as the escape byte.
        private static byte[] RasFile()
        {
            var file = new MemoryStream();
            Action<int> u32 = v => { file.WriteByte((byte)(v >> 24)); file.WriteByte((byte)(v >> 16)); file.WriteByte((byte)(v >> 8)); file.WriteByte((byte)v); };
            u32(0x59A66A95); u32(Width); u32(Height); u32(24); u32(20); u32(2); u32(0); u32(0);
            // Row 1: 3 2 1, then the escape byte as 0x80 0x00 three times, then 9 repeated
            // three times as a run and the padding byte.
            file.Write(new byte[] { 3, 2, 1, 0x80, 0, 0x80, 0, 0x80, 0, 0x80, 2, 9, 0 }, 0, 13);
            // Row 2: 50 0 200 three times, and the padding byte.
            file.Write(new byte[] { 50, 0, 200, 50, 0, 200, 50, 0, 200, 0 }, 0, 10);
            return file.ToArray();
        }

        // The file is loaded through the core's format list (refused at the page's
        // licence check), read into a page behind the check, and saved through the format list as
        // RAS, plain and run-length coded: each file written reads back with the same pixels.
        [Fact]
        public void ASunRasterImageIsLoadedIntoAPageAndSavedWithTheSamePixels()
        {
            IImGearFormat ras = Pages.Format("ImageFormats.RasterFormatCodec");
            Assert.Equal(ImGearFormats.RAS, ras.ID);
            byte[] file = RasFile();

            Pages.Registered(ras, () =>
            {
                var refused = Assert.Throws<ImGearException>(() => ImGearFileFormats.LoadPage(new MemoryStream(file), 0));
                Assert.Equal(ImGearErrorCodes.NOT_LICENSED, refused.ErrorCode);

                ImGearRasterPage page = Pages.Make(Width, Height, ImGearColorSpaceIDs.RGB, new[] { 8, 8, 8 });
                Pages.Read(ras, file, page, header => header.GetType().GetField("es").SetValue(header,
                    Delegate.CreateDelegate(header.GetType().GetField("es").FieldType, ras, "ReadRows24Bit")));
                Assert.Equal(Picture, Pages.Pixels(page));

                foreach (ImGearCompressions compression in new[] { ImGearCompressions.NONE, ImGearCompressions.RLE })
                {
                    var saved = new MemoryStream();
                    ImGearFileFormats.SavePage(page, saved, 0, ImGearSavingModes.OVERWRITE,
                        (ImGearSavingFormats)((int)ImGearFormats.RAS | ((int)compression << 16)));
                    ImGearRasterPage back = Pages.Make(Width, Height, ImGearColorSpaceIDs.RGB, new[] { 8, 8, 8 });
                    Pages.Read(ras, saved.ToArray(), back, header => header.GetType().GetField("es").SetValue(header,
                        Delegate.CreateDelegate(header.GetType().GetField("es").FieldType, ras, "ReadRows24Bit")));
                    Assert.Equal(Picture, Pages.Pixels(back));
                }
            });
        }
    }
}
