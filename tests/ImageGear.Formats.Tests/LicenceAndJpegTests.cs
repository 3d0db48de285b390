using System;
using System.IO;
using ImageGear.Core;
using ImageGear.Formats;
using Xunit;

namespace ImageGear.Formats.Tests
{
    public class LicenceAndJpegTests
    {
        // The common formats register only behind the licence check, which refuses with no key.
        [Fact]
        public void RegisteringTheCommonFormatsIsRefusedWithoutALicence()
        {
            var refused = Assert.Throws<ImGearException>(() => ImGearCommonFormats.Initialize());
            Assert.StartsWith("Licensing Error", refused.Message);
        }

        // A JPEG is encoded and decoded by the Framework's codec (System.Drawing): flat colour
        // blocks come back within the loss of baseline JPEG.
        [Fact]
        public void AJpegPageIsSavedAndLoadedWithNearlyTheSamePixels()
        {
            const int width = 32, height = 16;
            ImGearRasterPage page = Pages.Make(width, height, ImGearColorSpaceIDs.RGB, new[] { 8, 8, 8 });
            int[][] colours = { new[] { 200, 40, 40 }, new[] { 40, 180, 60 }, new[] { 30, 60, 220 }, new[] { 230, 230, 230 } };
            for (int y = 0; y < height; y++)
                for (int x = 0; x < width; x++)
                {
                    int[] colour = colours[(x / 16) + 2 * (y / 8)];
                    var pixel = new ImGearPixel(3, 8);
                    for (int c = 0; c < 3; c++)
                        pixel[c] = colour[c];
                    page.DIB.UpdatePixelFrom(x, y, pixel);
                }
            IImGearFormat format = Pages.Format("App.Core.JpegFormat2");
            var output = new MemoryStream();
            Pages.Registered(format, () => ImGearFileFormats.SavePage(page, output, 0, ImGearSavingModes.OVERWRITE, ImGearSavingFormats.JPG));
            ImGearRasterPage loaded = Pages.Load(format, output.ToArray(), Pages.Make(width, height, ImGearColorSpaceIDs.RGB, new[] { 8, 8, 8 }));
            for (int y = 2; y < height; y += 8)
                for (int x = 4; x < width; x += 16)
                {
                    ImGearPixel want = page.DIB.GetPixelCopy(x, y);
                    ImGearPixel got = loaded.DIB.GetPixelCopy(x, y);
                    for (int c = 0; c < 3; c++)
                        Assert.InRange(got[c], want[c] - 12, want[c] + 12);
                }
        }
    
        // TIFF-JPEG writes the JPEG tables and scans apart, which the Framework's codec does not
        // do: the save stops there with that said.
        [Fact]
        public void SavingATiffPageWithJpegCompressionStopsAtTheScanWriter()
        {
            ImGearRasterPage page = Pages.Make(16, 16, ImGearColorSpaceIDs.RGB, new[] { 8, 8, 8 });
            IImGearFormat tiff = Pages.Format("App.Core.TiffCodec");
            IImGearFormat jpeg = Pages.Format("App.Core.JpegFormat2");
            var stopped = Assert.Throws<ImGearException>(() => Pages.Registered(jpeg, () => Pages.Registered(tiff, () =>
                ImGearFileFormats.SavePage(page, new MemoryStream(), 0, ImGearSavingModes.OVERWRITE,
                    (ImGearSavingFormats)((int)ImGearFormats.TIF | ((int)ImGearCompressions.JPEG << 16))))));
            Assert.Equal(ImGearErrorCodes.NOT_IMPLEMENTED_YET, stopped.ErrorCode);
            Assert.Contains("System.Drawing", stopped.Message);
        }
}
}
