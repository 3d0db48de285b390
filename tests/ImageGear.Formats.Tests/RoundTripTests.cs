using System;
using System.IO;
using System.Reflection;
using ImageGear.Core;
using ImageGear.Formats;
using Xunit;

namespace ImageGear.Formats.Tests
{
    // A page that the test makes is saved through the format list in a common format, loaded
    // again and compared pixel by pixel.
    public class RoundTripTests
    {
        // RGB pixels that differ in every channel, with some noise in the third so that PNG and
        // TIFF compression have work to do.
        private static ImGearRasterPage RgbPage(int width, int height)
        {
            ImGearRasterPage page = Pages.Make(width, height, ImGearColorSpaceIDs.RGB, new[] { 8, 8, 8 });
            for (int y = 0; y < height; y++)
                for (int x = 0; x < width; x++)
                {
                    var pixel = new ImGearPixel(3, 8);
                    pixel[0] = (40 * x + 1) % 256;
                    pixel[1] = (30 * y + 2) % 256;
                    pixel[2] = (7 * x + 11 * y + 3 + (x * y * 37) % 101) % 256;
                    page.DIB.UpdatePixelFrom(x, y, pixel);
                }
            return page;
        }

        private static ImGearPage SaveAndLoad(string formatType, ImGearRasterPage page, ImGearSavingFormats saving, Action<IImGearFormat, object> afterRefusal = null)
        {
            IImGearFormat format = Pages.Format(formatType);
            var output = new MemoryStream();
            Pages.Registered(format, () => ImGearFileFormats.SavePage(page, output, 0, ImGearSavingModes.OVERWRITE, saving));
            ImGearRasterPage empty = Pages.Make(page.DIB.Width, page.DIB.Height, ImGearColorSpaceIDs.RGB, new[] { 8, 8, 8 });
            return Pages.Load(format, output.ToArray(), empty, afterRefusal == null ? (Action<object>)null : header => afterRefusal(format, header));
        }

        private static void AssertSamePixels(ImGearRasterPage expected, ImGearPage actual)
        {
            Assert.Equal(expected.DIB.Width, actual.DIB.Width);
            Assert.Equal(expected.DIB.Height, actual.DIB.Height);
            for (int y = 0; y < expected.DIB.Height; y++)
                for (int x = 0; x < expected.DIB.Width; x++)
                {
                    ImGearPixel want = expected.DIB.GetPixelCopy(x, y);
                    ImGearPixel got = actual.DIB.GetPixelCopy(x, y);
                    for (int c = 0; c < 3; c++)
                        Assert.Equal(want[c], got[c]);
                }
        }

        [Fact]
        public void ABmpPageIsSavedAndLoadedWithTheSamePixels()
        {
            ImGearRasterPage page = RgbPage(5, 3);
            // CreatePage picks the row decoder of a 24-bit bitmap after making the page, which the
            // licence check refuses: the decoder it would pick is set on the header here.
            AssertSamePixels(page, SaveAndLoad("App.Core.BmpFormat", page, ImGearSavingFormats.BMP_UNCOMP, (format, header) =>
            {
                FieldInfo decoder = header.GetType().GetField("Decoder", Pages.Any);
                decoder.SetValue(header, Delegate.CreateDelegate(decoder.FieldType, format, "NewDecodeRGB24"));
            }));
        }

        [Fact]
        public void APngPageIsSavedAndLoadedWithTheSamePixels()
        {
            // 300 by 200 pixels compress to more than one IDAT chunk.
            ImGearRasterPage page = RgbPage(300, 200);
            AssertSamePixels(page, SaveAndLoad("App.Core.PngFormat", page, ImGearSavingFormats.PNG));
        }

        // With the KeepAlpha option off, an RGBA PNG of opaque pixels loads as the same RGB pixels.
        [Theory]
        [InlineData(8)]
        [InlineData(16)]
        public void AnOpaqueRgbaPngLoadedWithoutItsAlphaKeepsItsColours(int depth)
        {
            ImGearRasterPage page = Pages.Make(5, 3, ImGearColorSpaceIDs.RGBA, new[] { depth, depth, depth, depth });
            int scale = depth == 16 ? 257 : 1;
            for (int y = 0; y < 3; y++)
                for (int x = 0; x < 5; x++)
                {
                    var pixel = new ImGearPixel(4, depth);
                    pixel[0] = (40 * x + 1) * scale;
                    pixel[1] = (30 * y + 2) * scale;
                    pixel[2] = (200 - 9 * x - 7 * y) * scale;
                    pixel[3] = 255 * scale;
                    page.DIB.UpdatePixelFrom(x, y, pixel);
                }
            IImGearFormat format = Pages.Format("App.Core.PngFormat");
            var output = new MemoryStream();
            Pages.Registered(format, () => ImGearFileFormats.SavePage(page, output, 0, ImGearSavingModes.OVERWRITE, ImGearSavingFormats.PNG));
            format.Parameters.GetByName("KeepAlpha").Value = false;
            ImGearRasterPage loaded = Pages.Load(format, output.ToArray(), Pages.Make(5, 3, ImGearColorSpaceIDs.RGB, new[] { depth, depth, depth }));
            AssertSamePixels(page, loaded);
        }

        [Fact]
        public void ATiffPageIsSavedAndLoadedWithTheSamePixels()
        {
            ImGearRasterPage page = RgbPage(5, 3);
            AssertSamePixels(page, SaveAndLoad("App.Core.TiffCodec", page, (ImGearSavingFormats)((int)ImGearFormats.TIF | ((int)ImGearCompressions.NONE << 16))));
        }
    
        [Theory]
        [InlineData(ImGearCompressions.LZW)]
        [InlineData(ImGearCompressions.DEFLATE)]
        public void ACompressedTiffPageIsSavedAndLoadedWithTheSamePixels(ImGearCompressions compression)
        {
            // 160 rows of 111 bytes make three strips of about 8 KB.
            ImGearRasterPage page = RgbPage(37, 160);
            AssertSamePixels(page, SaveAndLoad("App.Core.TiffCodec", page, (ImGearSavingFormats)((int)ImGearFormats.TIF | ((int)compression << 16))));
        }

        [Fact]
        public void AGifPageKeepsItsColourIndexes()
        {
            ImGearRasterPage page = Pages.Make(6, 4, ImGearColorSpaceIDs.Indexed, new[] { 8 });
            var palette = new ImGearRGBQuad[256];
            for (int i = 0; i < 256; i++)
            {
                palette[i].Red = (byte)i;
                palette[i].Green = (byte)(255 - i);
                palette[i].Blue = (byte)(i / 2);
            }
            page.DIB.Palette = palette;
            for (int y = 0; y < 4; y++)
                for (int x = 0; x < 6; x++)
                {
                    var pixel = new ImGearPixel(1, 8);
                    pixel[0] = 10 * y + x;
                    page.DIB.UpdatePixelFrom(x, y, pixel);
                }
            IImGearFormat format = Pages.Format("App.Core.GifCodec");
            var output = new MemoryStream();
            Pages.Registered(format, () => ImGearFileFormats.SavePage(page, output, 0, ImGearSavingModes.OVERWRITE, (ImGearSavingFormats)((int)ImGearFormats.GIF | ((int)ImGearCompressions.LZW << 16))));
            ImGearRasterPage loaded = Pages.Load(format, output.ToArray(), Pages.Make(6, 4, ImGearColorSpaceIDs.Indexed, new[] { 8 }));
            for (int y = 0; y < 4; y++)
                for (int x = 0; x < 6; x++)
                    Assert.Equal(10 * y + x, loaded.DIB.GetPixelCopy(x, y)[0]);
        }

        // A row of the core's run-length DIB: the positions where the value changes, the first
        // run being of value 1, then three copies of the width.
        private static int[] Runs(int[] values)
        {
            var runs = new System.Collections.Generic.List<int> { 0 };
            int color = 1;
            for (int x = 0; x < values.Length; x++)
                if (values[x] != color)
                {
                    runs.Add(x);
                    color = values[x];
                }
            runs.Add(values.Length);
            runs.Add(values.Length);
            runs.Add(values.Length);
            runs[0] = runs.Count;
            return runs.ToArray();
        }

        // Runs of 1 to 96 pixels of either value, shifted from row to row, and every fifth row one
        // run across the page, so that the coding uses terminating, make-up and extended make-up
        // codes of both colours and the 2D modes.
        [Theory]
        [InlineData(ImGearCompressions.CCITT_G4)]
        [InlineData(ImGearCompressions.CCITT_G3)]
        [InlineData(ImGearCompressions.CCITT_G32D)]
        public void ABilevelTiffPageKeepsItsRuns(ImGearCompressions compression)
        {
            const int width = 2900, height = 30;
            ImGearRasterPage page = Pages.MakeBilevel(width, height);
            FieldInfo rowRuns = page.DIB.GetType().GetField("RowRuns", Pages.Any);
            var rows = (int[][])rowRuns.GetValue(page.DIB);
            for (int y = 0; y < height; y++)
            {
                var values = new int[width];
                for (int x = 0; x < width; x++)
                    values[x] = y % 5 == 4 ? y % 2 : ((x + 3 * y) % 97) < ((y * 7) % 71) ? 1 : 0;
                rows[y] = Runs(values);
            }
            IImGearFormat format = Pages.Format("App.Core.TiffCodec");
            var output = new MemoryStream();
            Pages.Registered(format, () => ImGearFileFormats.SavePage(page, output, 0, ImGearSavingModes.OVERWRITE, (ImGearSavingFormats)((int)ImGearFormats.TIF | ((int)compression << 16))));
            ImGearRasterPage loaded = Pages.Load(format, output.ToArray(), Pages.MakeBilevel(width, height));
            var got = (int[][])rowRuns.GetValue(loaded.DIB);
            for (int y = 0; y < height; y++)
            {
                Assert.True(got[y] != null, "row " + y + " was not decoded");
                for (int i = 1; i < rows[y][0] - 2; i++)
                    Assert.True(rows[y][i] == got[y][i], "row " + y + " index " + i + ": " + string.Join(",", rows[y]) + " / " + string.Join(",", got[y]));
            }
        }
}
}
