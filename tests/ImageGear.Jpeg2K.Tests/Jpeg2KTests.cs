using System;
using System.IO;
using System.Reflection;
using ImageGear.Core;
using ImageGear.Formats;
using Xunit;

namespace ImageGear.Jpeg2K.Tests
{
    // The JPEG 2000 formats (part 034) read and write through the native JPEG 2000 library
    // (igjpeg2k17nu.dll, a Windows DLL): a load and a save reach it through the core's format list
    // and stop there under Mono, reported as the library's load failure.
    public class Jpeg2KTests
    {
        private static readonly Assembly Module = Assembly.Load("ImageGear.Jpeg2KInterop");

        // A JP2 file's first boxes: the signature box and the file-type box of brand "jp2 ".
        private static byte[] Jp2Start(string brand)
        {
            var bytes = new byte[32];
            byte[] head = { 0, 0, 0, 12, (byte)'j', (byte)'P', (byte)' ', (byte)' ', 0x0D, 0x0A, 0x87, 0x0A,
                            0, 0, 0, 20, (byte)'f', (byte)'t', (byte)'y', (byte)'p' };
            Array.Copy(head, bytes, head.Length);
            for (int i = 0; i < 4; i++)
                bytes[20 + i] = (byte)brand[i];
            return bytes;
        }

        [Fact]
        public void LoadingAJp2FileIsDetectedAndDecodedByTheNativeLibrary()
        {
            IImGearFormat jp2 = Pages.Format(Module, "ImageGear.Jpeg2KInterop.J2kFormat");
            Assert.Equal(ImGearFormats.JP2, jp2.ID);

            Pages.Registered(jp2, () =>
            {
                var failed = Assert.Throws<ImGearException>(() => ImGearFileFormats.LoadPage(new MemoryStream(Jp2Start("jp2 ")), 0));
                Assert.Equal(ImGearErrorCodes.CANT_LOAD_LIBRARY, failed.ErrorCode);
                Assert.Contains("igjpeg2k17nu", failed.Message);
            });
        }

        [Fact]
        public void SavingAPageAsJp2CreatesTheNativeTarget()
        {
            ImGearRasterPage page = Pages.Make(3, 2, ImGearColorSpaceIDs.RGB, new[] { 8, 8, 8 });
            IImGearFormat jp2 = Pages.Format(Module, "ImageGear.Jpeg2KInterop.J2kFormat");
            var jp2Saving = (ImGearSavingFormats)((int)ImGearFormats.JP2 | ((int)ImGearCompressions.JPEG2K << 16));

            Pages.Registered(jp2, () =>
            {
                var output = new MemoryStream();
                var failed = Assert.Throws<ImGearException>(() =>
                    ImGearFileFormats.SavePage(page, output, 0, ImGearSavingModes.OVERWRITE, jp2Saving));
                Assert.Equal(ImGearErrorCodes.CANT_LOAD_LIBRARY, failed.ErrorCode);
                Assert.Contains("igjpeg2k17nu", failed.Message);
            });
        }

        [Fact]
        public void CountingTheCodestreamsOfAJpxFileAsksTheNativeLibrary()
        {
            IImGearFormat jpx = Pages.Format(Module, "ImageGear.Jpeg2KInterop.JpxFormat");
            Assert.Equal(ImGearFormats.JPX, jpx.ID);

            Pages.Registered(jpx, () =>
            {
                var failed = Assert.Throws<ImGearException>(() => ImGearFileFormats.GetPageCount(new MemoryStream(Jp2Start("jpx ")), ImGearFormats.JPX));
                Assert.Equal(ImGearErrorCodes.CANT_LOAD_LIBRARY, failed.ErrorCode);
                Assert.Contains("igjpeg2k17nu", failed.Message);
            });
        }

        // Each format takes only its own files: JP2 the "jp2 " brand and a bare codestream (SOC
        // then SIZ marker), JPX the "jpx " brand, the motion format the "mjp2" brand.
        [Fact]
        public void EachFormatDetectsOnlyItsOwnBrand()
        {
            IImGearFormat jp2 = Pages.Format(Module, "ImageGear.Jpeg2KInterop.J2kFormat");
            IImGearFormat jpx = Pages.Format(Module, "ImageGear.Jpeg2KInterop.JpxFormat");
            IImGearFormat mj2 = Pages.Format(Module, "ImageGear.Jpeg2KInterop.JpmFormat");
            byte[] codestream = new byte[32];
            codestream[0] = 0xFF; codestream[1] = 0x4F; codestream[2] = 0xFF; codestream[3] = 0x51;

            Assert.True(Pages.Detects(jp2, Jp2Start("jp2 ")));
            Assert.True(Pages.Detects(jp2, codestream));
            Assert.False(Pages.Detects(jp2, Jp2Start("jpx ")));

            Assert.True(Pages.Detects(jpx, Jp2Start("jpx ")));
            Assert.False(Pages.Detects(jpx, Jp2Start("jp2 ")));
            Assert.False(Pages.Detects(jpx, codestream));

            Assert.True(Pages.Detects(mj2, Jp2Start("mjp2")));
            Assert.False(Pages.Detects(mj2, Jp2Start("jp2 ")));
            // A file too short to hold the file-type box is not taken.
            Assert.False(Pages.Detects(mj2, new byte[22]));
        }
    }
}
