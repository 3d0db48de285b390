using ImageGear.Core;
using ImageGear.FreqIP;
using Xunit;

namespace ImageGear.Processing.Tests
{
    public class FrequencyTests
    {
        // The frequency filters run over FFTW, whose start checks its own licence: with no
        // licence the start is refused, FFTW stays uninitialised and a filter asked for then
        // stops before touching the page.
        [Fact]
        public void FiltersStopWhileFftwIsRefusedItsLicence()
        {
            var refused = Assert.Throws<ImGearException>(() => ImGearFrequencyProcessing.InitializeFFTW());
            Assert.Equal(ImGearErrorCodes.NOT_LICENSED, refused.ErrorCode);
            Assert.False(ImGearFrequencyProcessing.IsFFTWInitialized);

            ImGearRasterPage page = Pages.Page(Pages.Gray(4, 4, (x, y) => x));
            var stopped = Assert.Throws<ImGearException>(() =>
                ImGearFrequencyProcessing.LowPassFilter(page, ImGearFreqIPFilterBrands.IDEAL, 0.5, 1, 0));
            Assert.Equal(ImGearErrorCodes.FFTW_NOT_INITIALIZED, stopped.ErrorCode);
        }
    }
}
