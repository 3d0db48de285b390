using System;
using ImageGear.Core;
using ImageGear.Formats.JPEG2K;
using Xunit;

namespace ImageGear.AddOns.Tests
{
    // 254: the JPEG 2000 format factory. Its formats are created through the licence check, which
    // refuses here (no key); its parameter names are entries of the hidden string table.
    public class Jpeg2KTests
    {
        // Loading a JP2 or JPX file starts by creating its format: both are refused without a
        // licence, before any format or native library is reached.
        [Fact]
        public void Jp2AndJpxFormatsAreRefusedWithoutALicence()
        {
            var jp2 = Assert.Throws<ImGearException>(() => ImGearJPEG2K.CreateJP2Format());
            Assert.Equal(ImGearErrorCodes.NOT_LICENSED, jp2.ErrorCode);
            var jpx = Assert.Throws<ImGearException>(() => ImGearJPEG2K.CreateJPXFormat("igjpeg2k17nu.dll"));
            Assert.Equal(ImGearErrorCodes.NOT_LICENSED, jpx.ErrorCode);
        }
    }
}
