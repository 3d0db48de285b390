using System;
using System.IO;
using System.Reflection;
using System.Text;
using ImageGear.Core;
using ImageGear.Formats;
using Xunit;

namespace ImageGear.Formats3.Tests
{
    // 023's CALS codec: the header records give the page; the Group 4 pixels are decoded by part 187's
    // CCITT decoder, which this build does not load, so reading stops there.
    public class CalsTests
    {
        // A CALS type 1 file (the public layout): 16 header records of 128 bytes (keyword, colon,
        // value, padded with spaces), then the Group 4 data at 2048.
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
            file.Write(new byte[] { 0x00, 0x10, 0x01 }, 0, 3);
            return file.ToArray();
        }

        [Fact]
        public void ACalsHeaderGivesThePageAndItsPixelsStopAtTheCcittDecoder()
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

            ImGearRasterPage page = Pages.Make(16, 8, ImGearColorSpaceIDs.Grayscale, new[] { 8 });
            var stopped = Assert.Throws<ImGearException>(() => Pages.Read(cal, file, page));
            Assert.Equal(ImGearErrorCodes.CANT_LOAD_LIBRARY, stopped.ErrorCode);
        }
    }
}
