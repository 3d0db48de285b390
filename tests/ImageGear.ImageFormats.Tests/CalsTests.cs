using System;
using System.IO;
using System.Reflection;
using System.Text;
using ImageGear.Core;
using ImageGear.Formats;
using Xunit;

namespace ImageGear.ImageFormats.Tests
{
    // 023's CALS codec: the header records give the page; the Group 4 pixels are decoded by part 187's
    // CCITT decoder.
    public class CalsTests
    {
        // A CALS type 1 file (the public layout): 16 header records of 128 bytes (keyword, colon,
        // value, padded with spaces), then the Group 4 data at 2048: 8 rows of 16 pixels, each with
        // its left half black (the first row in horizontal mode, the others vertical, then the end
        // of the data).
        private static byte[] CalsFile()
        {
            var file = new MemoryStream();
            Action<string> record = text =>
            {
                byte[] bytes = Encoding.ASCII.GetBytes(text.PadRight(128));
                file.Write(bytes, 0, 128);
            };
            record("srcdocid: NONE");
            record("dstdocid: NONE");
            record("txtfilid: NONE");
            record("figid: NONE");
            record("srcgph: NONE");
            record("doccls: NONE");
            record("rtype: 1");
            record("rorient: 090,090");
            record("rpelcnt: 000016,000008");
            record("rdens: 0200");
            record("notes: NONE");
            for (int i = 0; i < 5; i++)
                record("");
            file.Write(new byte[] { 0x26, 0xA2, 0xFF, 0xFF, 0xFE, 0x00, 0x20, 0x02 }, 0, 8);
            return file.ToArray();
        }

        [Fact]
        public void ACalsHeaderGivesThePageAndItsPixelsAreDecoded()
        {
            IImGearFormat cal = Pages.Format("ImageFormats.CalCodec");
            Assert.Equal(ImGearFormats.CAL, cal.ID);
            byte[] file = CalsFile();

            object header = Pages.Header(cal, file);
            object fields = header.GetType().GetField("fh").GetValue(header);
            Assert.Equal(16, fields.GetType().GetField("Width").GetValue(fields));
            Assert.Equal(8, fields.GetType().GetField("Height").GetValue(fields));
            // rorient 090,090 is the half turn.
            Assert.Equal(ImGearOrientationModes.BOTTOM_RIGHT, fields.GetType().GetField("Orient").GetValue(fields));
            var resolution = (ImGearResolution)fields.GetType().GetField("Res").GetValue(fields);
            Assert.Equal(200, resolution.XNumerator);
            // rdens is in pels per inch.
            Assert.Equal(ImGearResolutionUnits.INCHES, resolution.Units);

            // The page CreatePage makes (1-bit, black is zero).
            ImGearRasterPage page = Pages.Make(16, 8, ImGearColorSpaceIDs.Grayscale, new[] { 1 });
            Pages.Read(cal, file, page);
            var row = new byte[] { 0x00, 0xFF };
            for (int y = 0; y < 8; y++)
                Assert.Equal(row, new ArraySegment<byte>(Pages.Bits(page), y * 2, 2));
        }

        // The CALS writer: the header block (public layout) from the page, then its rows coded as Group 4
        // by part 187's encoder; the same codec reads the file back.
        [Fact]
        public void ACalsPageIsWrittenAndReadBack()
        {
            IImGearFormat cal = Pages.Format("ImageFormats.CalCodec");
            ImGearRasterPage page = Pages.Make(16, 8, ImGearColorSpaceIDs.Indexed, new[] { 1 });
            page.DIB.Palette = new ImGearRGBQuad[2];
            page.DIB.Palette[1].Red = page.DIB.Palette[1].Green = page.DIB.Palette[1].Blue = 255;
            page.DIB.ImageResolution = new ImGearResolution(300, 1, 300, 1, ImGearResolutionUnits.INCHES);
            page.Orientation = new ImGearOrientation(ImGearOrientationModes.RIGHT_TOP);
            Pages.SetRuns(page, y => new[] { 6, 0, 4 + y, 16, 16, 16 });
            byte[] pixels = Pages.Bits(page);

            byte[] file = Pages.Write(cal, page, ImGearCompressions.CCITT_G4);

            Assert.Equal("srcdocid: NONE", Encoding.ASCII.GetString(file, 0, 128).TrimEnd());
            Assert.Equal("rpelcnt: 000016,000008", Encoding.ASCII.GetString(file, 8 * 128, 128).TrimEnd());
            Assert.True((bool)Pages.Call(cal, "CanBeDetected", Pages.Stream(file)));
            object header = Pages.Header(cal, file);
            object fields = header.GetType().GetField("fh").GetValue(header);
            Assert.Equal(ImGearOrientationModes.RIGHT_TOP, fields.GetType().GetField("Orient").GetValue(fields));
            Assert.Equal(300, ((ImGearResolution)fields.GetType().GetField("Res").GetValue(fields)).XNumerator);
            ImGearRasterPage read = Pages.Make(16, 8, ImGearColorSpaceIDs.Grayscale, new[] { 1 });
            Pages.Read(cal, file, read);
            Assert.Equal(pixels, Pages.Bits(read));

            // rdens is in pels per inch: a page at 80 per centimetre is written as 203 per inch.
            page.DIB.ImageResolution = new ImGearResolution(80, 1, 80, 1, ImGearResolutionUnits.CENTIMETERS);
            file = Pages.Write(cal, page, ImGearCompressions.CCITT_G4);
            Assert.Equal("rdens: 0203", Encoding.ASCII.GetString(file, 9 * 128, 128).TrimEnd());
        }
    }
}
