using ImageGear.Core;
using ImageGear.Processing.ImageClean;
using Xunit;

namespace ImageGear.Processing.Tests
{
    public class ImageCleaningTests
    {
        // Auto-crop cuts a bilevel page to the rows and columns that hold ink, with a margin of two
        // pixels on every side (clamped to the page).
        [Fact]
        public void AutoCropKeepsTheInkWithATwoPixelMargin()
        {
            int[][] rows = new int[12][];
            for (int y = 0; y < rows.Length; y++)
                rows[y] = Pages.Row(20);
            rows[5] = Pages.Row(20, 8, 12);
            rows[6] = Pages.Row(20, 9, 10);
            ImGearRasterPage page = Pages.Page(Pages.Bilevel(20, rows));

            ImGearIC.AutoCrop(page);

            // Ink in rows 5 and 6 and columns 8 to 11: rows 3 to 8 and columns 6 to 13 stay.
            Assert.Equal(8, page.DIB.Width);
            Assert.Equal(6, page.DIB.Height);
        }

        // A page without ink has nothing to crop to and keeps its size.
        [Fact]
        public void AutoCropLeavesABlankPageAsItIs()
        {
            int[][] rows = new int[12][];
            for (int y = 0; y < rows.Length; y++)
                rows[y] = Pages.Row(20);
            ImGearRasterPage page = Pages.Page(Pages.Bilevel(20, rows));

            ImGearIC.AutoCrop(page);

            Assert.Equal(20, page.DIB.Width);
            Assert.Equal(12, page.DIB.Height);
        }

        // The cleaning functions take bilevel pages only; any other page is refused.
        [Fact]
        public void CleaningRefusesPagesThatAreNotBilevel()
        {
            ImGearRasterPage page = Pages.Page(Pages.Gray(4, 4, (x, y) => 0));

            var refused = Assert.Throws<ImGearException>(() => ImGearIC.AutoCrop(page));

            Assert.Equal(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB, refused.ErrorCode);
        }

        // A bilevel page whose inked share is above the threshold is inverted through its
        // palette; one below it is left as it is.
        [Fact]
        public void InvertBlackImageInvertsOnlyPagesDarkerThanTheThreshold()
        {
            ImGearRasterPage dark = BlackAndWhitePage(8);
            ImGearRasterPage light = BlackAndWhitePage(2);

            ImGearIC.InvertBlackImage(dark, 50);
            ImGearIC.InvertBlackImage(light, 50);

            Assert.Equal(255, dark.DIB.Palette[0].Red);
            Assert.Equal(0, dark.DIB.Palette[1].Red);
            Assert.Equal(0, light.DIB.Palette[0].Red);
            Assert.Equal(255, light.DIB.Palette[1].Red);
        }

        // Ten rows of ten pixels, the first inkedRows of them inked across the whole width.
        private static ImGearRasterPage BlackAndWhitePage(int inkedRows)
        {
            int[][] rows = new int[10][];
            for (int y = 0; y < rows.Length; y++)
                rows[y] = y < inkedRows ? Pages.Row(10, 0, 10) : Pages.Row(10);
            ImGearDIB dib = Pages.Bilevel(10, rows);
            dib.Palette = new[] { new ImGearRGBQuad(0, 0, 0), new ImGearRGBQuad(255, 255, 255) };
            return Pages.Page(dib);
        }
    }
}
