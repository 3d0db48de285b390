using ImageGear.ART.Forms;
using ImageGear.ART.Windows.Controls;
using ImageGear.Core;
using Xunit;

namespace ImageGear.ArtWpf.Tests
{
    // 220: the ruler's measurement units (the ruler's property page and the ruler's creation use the same
    // table). A unit at the page's resolution becomes the ruler's scale: units per pixel.
    public class MeasurementUnitTests
    {
        [Fact]
        public void AUnitAt300DpiGivesTheRulersScale()
        {
            string alias = "cm";
            double unitsPerPixel = 2.54 / 300;
            var units = new ImageGear.ART.Windows.Controls.MeasurementUnitCollection();
            var converter = new MeasurementUnitConverter();
            converter.Resolution = new ImGearResolution(300, 1, 300, 1, ImGearResolutionUnits.INCHES);
            converter.Unit = units[alias];
            converter.Apply();

            Assert.Equal(unitsPerPixel, (double)converter.AspectNumeratorX / converter.AspectDenominatorX, 5);
            Assert.Equal(unitsPerPixel, (double)converter.AspectNumeratorY / converter.AspectDenominatorY, 5);
        }
    }
}
