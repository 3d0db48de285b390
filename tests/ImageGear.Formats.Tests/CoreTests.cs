using ImageGear.Core;
using ImageGear.Formats;
using Xunit;

namespace ImageGear.Formats.Tests
{
    public class CoreTests
    {
        // A row written past the right edge is cut at the edge; the next row keeps its pixels.
        [Fact]
        public void ARowWrittenPastTheRightEdgeLeavesTheNextRowAlone()
        {
            ImGearRasterPage page = Pages.Make(4, 2, ImGearColorSpaceIDs.RGB, new[] { 8, 8, 8 });
            var row = new ImGearPixelArray(4, 3, 8);
            for (int i = 0; i < 4; i++)
                for (int c = 0; c < 3; c++)
                    row[i, c] = 9;
            page.DIB.UpdateRowFrom(2, 0, row);
            Assert.Equal(9, page.DIB.GetPixelCopy(3, 0)[2]);
            Assert.Equal(0, page.DIB.GetPixelCopy(0, 1)[0]);
        }

        // The second region is moved back by the offset into the first one's space: a 10 by 10
        // image offset by 5,5 overlaps the first image's top-left 5 by 5 corner.
        [Fact]
        public void TwoImagesOffsetByFiveOverlapAtTheTopLeftCorner()
        {
            var overlap = (ImGearROIRectangle)ImGearROI.Intersect(null, new ImGearRectangle(10, 10), null, new ImGearRectangle(10, 10), 5, 5);
            Assert.Equal(new[] { 0, 0, 5, 5 }, new[] { overlap.Left, overlap.Top, overlap.Width, overlap.Height });
        }

        // Two linear tables in a row: 8 to 16 bits doubling, then 16 to 8 bits halving, give the
        // input back at 8 bits.
        [Fact]
        public void TwoLinearTablesInARowApplyOneAfterTheOther()
        {
            var widen = new ImGearLinearLUT(8, false, 16, false) { Slope = 2 };
            var narrow = new ImGearLinearLUT(16, false, 8, false) { Slope = 0.5 };
            ImGearLUT both = widen.Concatenate(narrow);
            Assert.Equal(8, both.OutputDepth);
            Assert.Equal(100, both[100]);
        }
    }
}
