using System;
using ImageGear.Core;
using ImageGear.Formats;
using Xunit;

namespace ImageGear.ImageFormats.Tests
{
    // 023's NCR codec: a page is written as its header and CCITT Group 4 data (coded by part 187's
    // encoder) and read back by the same codec.
    public class NcrTests
    {
        [Fact]
        public void ANcrPageIsSavedAndReadBackWithTheSamePixels()
        {
            IImGearFormat ncr = Pages.Format("ImageFormats.NcrCodec");
            // 16 x 8, black (index 0) then white, each row's white run starting one pixel later.
            ImGearRasterPage page = Pages.Make(16, 8, ImGearColorSpaceIDs.Indexed, new[] { 1 });
            page.DIB.Palette = new ImGearRGBQuad[2];
            page.DIB.Palette[1].Red = page.DIB.Palette[1].Green = page.DIB.Palette[1].Blue = 255;
            page.DIB.ImageResolution = new ImGearResolution(200, 1, 200, 1, ImGearResolutionUnits.INCHES);
            page.Orientation = new ImGearOrientation(ImGearOrientationModes.TOP_LEFT);
            Pages.SetRuns(page, y => new[] { 6, 0, 4 + y, 16, 16, 16 });
            byte[] pixels = Pages.Bits(page);

            byte[] file = Pages.Write(ncr, page, ImGearCompressions.CCITT_G4);

            ImGearRasterPage read = Pages.Make(16, 8, ImGearColorSpaceIDs.Indexed, new[] { 1 });
            Pages.Read(ncr, file, read);
            Assert.Equal(pixels, Pages.Bits(read));
        }
    }
}
