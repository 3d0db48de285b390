using System;
using ImageGear.Core;
using ImageGear.Formats;
using Xunit;

namespace ImageGear.ImageFormats.Tests
{
    // 023's BTR codec: a page is written as its 128-byte header and CCITT Group 3 data (coded by part
    // 187's encoder, one- or two-dimensional by the compression) and read back by the same codec.
    public class BtrTests
    {
        [Theory]
        [InlineData(ImGearCompressions.CCITT_G3)]
        [InlineData(ImGearCompressions.CCITT_G32D)]
        // G4 is written one-dimensional, as the header says.
        [InlineData(ImGearCompressions.CCITT_G4)]
        public void ABtrPageIsSavedAndReadBackWithTheSamePixels(ImGearCompressions compression)
        {
            IImGearFormat btr = Pages.Format("ImageFormats.RasterFileFormat");
            // 16 x 8, black (index 0) then white, each row's white run starting one pixel later.
            ImGearRasterPage page = Pages.Make(16, 8, ImGearColorSpaceIDs.Indexed, new[] { 1 });
            page.DIB.Palette = new ImGearRGBQuad[2];
            page.DIB.Palette[1].Red = page.DIB.Palette[1].Green = page.DIB.Palette[1].Blue = 255;
            page.DIB.ImageResolution = new ImGearResolution(200, 1, 200, 1, ImGearResolutionUnits.INCHES);
            Pages.SetRuns(page, y => new[] { 6, 0, 4 + y, 16, 16, 16 });
            byte[] pixels = Pages.Bits(page);

            byte[] file = Pages.Write(btr, page, compression);

            ImGearRasterPage read = Pages.Make(16, 8, ImGearColorSpaceIDs.Indexed, new[] { 1 });
            Pages.Read(btr, file, read);
            Assert.Equal(pixels, Pages.Bits(read));
        }
    }
}
