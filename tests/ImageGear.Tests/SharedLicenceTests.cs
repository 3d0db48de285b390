using GalraNo.Shared.ImGear;
using ImageGear.Core;
using Xunit;

namespace ImageGear.Tests
{
    // The shared set-up hands the product's blank licence resources to the toolkit: it does not
    // fail on them, and the toolkit still refuses every page afterwards.
    public class SharedLicenceTests
    {
        [Fact]
        public void SetUpWithTheShippedResourcesLeavesTheToolkitRefusing()
        {
            License.InitilazeImageGearLicense();

            var refused = Assert.Throws<ImGearException>(() =>
                new ImGearRasterPage(2, 2, new ImGearColorSpace(ImGearColorSpaceIDs.RGB), new[] { 8, 8, 8 }, true));
            Assert.Equal(ImGearErrorCodes.NOT_LICENSED, refused.ErrorCode);
        }

        // Without the machine's ImageGear licence key in the registry, OCR counts as not licensed
        // here, so callers set the OEM key.
        [Fact]
        public void OcrIsNotLicensedOnAMachineWithoutItsRegistryKey()
        {
            Assert.False(License.IsMachineOcrLicensed());
        }
    }
}
