using ImageGear.Core;
using ImageGear.Processing;
using Xunit;

namespace ImageGear.Processing.Tests
{
    public class EffectsTests
    {
        // The artistic effects check the advanced-processing licence before they touch a page;
        // with no licence on this machine the pixelate effect is refused and the page kept.
        [Fact]
        public void PixelateIsRefusedWithoutTheProcessingLicence()
        {
            ImGearRasterPage page = Pages.Page(Pages.Gray(4, 4, (x, y) => 10 * y + x));
            var cell = new ImGearPixelateCellParams { Width = 2, Height = 2, Opacity = 1 };

            var refused = Assert.Throws<ImGearException>(() =>
                ImGearEffects.Pixelate(page, new ImGearPixelateFillParams(), cell, new ImGearPixelateBorderParams()));

            Assert.Equal(ImGearErrorCodes.NOT_LICENSED, refused.ErrorCode);
            Assert.Equal(12, Pages.At(page.DIB, 2, 1));
        }

        // Behind the check: each 2 x 2 cell takes the rounded mean of its pixels.
        [Fact]
        public void PixelateGivesEachCellTheMeanOfItsPixels()
        {
            ImGearDIB dib = Pages.Gray(4, 4, (x, y) => 10 * y + x);
            var cell = new ImGearPixelateCellParams { Width = 2, Height = 2, Opacity = 1 };

            Pages.Call("App.Imaging.MosaicFilter", "Pixelate", dib, new ImGearPixelateFillParams(), cell,
                new ImGearPixelateBorderParams(), 0, -1, null);

            // Cell (0,0) holds 0, 1, 10, 11: mean 5.5, rounded to even 6; cell (2,2) holds
            // 22, 23, 32, 33: mean 27.5, rounded to 28.
            Assert.Equal(new[] { 6, 6, 8, 8 }, new[] { Pages.At(dib, 0, 0), Pages.At(dib, 1, 1), Pages.At(dib, 2, 0), Pages.At(dib, 3, 1) });
            Assert.Equal(28, Pages.At(dib, 3, 3));
        }

        // A cell narrower than the region's edge is cut to fit, and the minimum and maximum
        // methods read the extreme of the whole (cut) cell.
        [Fact]
        public void MinimumAndMaximumCoverCutEdgeCells()
        {
            ImGearDIB low = Pages.Gray(3, 1, (x, y) => 50 + 10 * x);
            Pages.Call("App.Imaging.MosaicFilter", "Pixelate", low, new ImGearPixelateFillParams(),
                new ImGearPixelateCellParams { Width = 2, Height = 1, Method = ImGearPixelateFillMethod.Minimum, Opacity = 1 },
                new ImGearPixelateBorderParams(), 0, -1, null);
            Assert.Equal(new[] { 50, 50, 70 }, new[] { Pages.At(low, 0, 0), Pages.At(low, 1, 0), Pages.At(low, 2, 0) });

            ImGearDIB high = Pages.Gray(3, 1, (x, y) => 50 + 10 * x);
            Pages.Call("App.Imaging.MosaicFilter", "Pixelate", high, new ImGearPixelateFillParams(),
                new ImGearPixelateCellParams { Width = 2, Height = 1, Method = ImGearPixelateFillMethod.Maximum, Opacity = 1 },
                new ImGearPixelateBorderParams(), 0, -1, null);
            Assert.Equal(new[] { 60, 60, 70 }, new[] { Pages.At(high, 0, 0), Pages.At(high, 1, 0), Pages.At(high, 2, 0) });
        }

        // A lens flare on a thumbnail with the light at its very centre: the rings are at least two
        // pixels wide and the star gets a direction, so the flare is drawn instead of failing.
        [Fact]
        public void LensFlareDrawsOnAThumbnailLitAtItsCentre()
        {
            ImGearDIB dib = Pages.Rgb(8, 8, 0, 0, 0);
            System.Type renderer = Pages.Imaging.GetType("App.Imaging.LensFlareRenderer");
            Pages.Call("App.Imaging.LensFlareRenderer", "InitPresets");
            object lens = renderer.GetField("InvertedLens", Pages.Any).GetValue(null);
            lens.GetType().GetField("Amount").SetValue(lens, 1.0);
            lens.GetType().GetField("Factor").SetValue(lens, 1.0);

            Pages.Call("App.Imaging.LensFlareRenderer", "Apply", dib, new ImGearPoint(4, 4), lens, null);

            Assert.True(Pages.At(dib, 4, 4) > 0);
        }

        // A circle cell leaves its corners to the fill colour, blended by the fill opacity.
        [Fact]
        public void CircleCellsLeaveTheirCornersToTheFill()
        {
            ImGearDIB dib = Pages.Gray(4, 4, (x, y) => 100);
            var fill = new ImGearPixelateFillParams { Color = new ImGearPixel(1, 8), Opacity = 0.5 };
            fill.Color[0] = 200;

            Pages.Call("App.Imaging.MosaicFilter", "Pixelate", dib, fill,
                new ImGearPixelateCellParams { Width = 4, Height = 4, Type = ImGearPixelateCellType.Circle, Opacity = 1 },
                new ImGearPixelateBorderParams(), 0, -1, null);

            // 100 * 0.5 + 200 * 0.5 + 0.5 is stored as 150 in the corners; the inside keeps 100.
            Assert.Equal(150, Pages.At(dib, 0, 0));
            Assert.Equal(150, Pages.At(dib, 3, 3));
            Assert.Equal(100, Pages.At(dib, 1, 1));
        }
    }
}
