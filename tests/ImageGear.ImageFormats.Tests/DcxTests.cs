using System;
using System.IO;
using ImageGear.Core;
using ImageGear.Formats;
using Xunit;

namespace ImageGear.ImageFormats.Tests
{
    // 023's DCX codec (MagicCodec): a table of page offsets after the magic number, each page a PCX image.
    public class DcxTests
    {
        private static readonly byte[] Picture = { 1, 2, 3, 0xC5, 0xC5, 0xC5, 7, 8, 9, 200, 100, 50 };

        // A page saved as DCX gets the magic number, a table whose first offset points just past
        // the 1024-entry table (4100) and whose second entry ends it, then the page as PCX; the
        // page reads back through the table.
        [Fact]
        public void APageSavedAsDcxIsFoundThroughItsPageTable()
        {
            IImGearFormat dcx = Pages.Format("ImageFormats.MagicCodec");
            Assert.Equal(ImGearFormats.DCX, dcx.ID);
            ImGearRasterPage page = Pages.Make(2, 2, ImGearColorSpaceIDs.RGB, new[] { 8, 8, 8 });
            for (int y = 0; y < 2; y++)
            {
                ImGearArrayRef row = page.DIB.GetRaster(y);
                Array.Copy(Picture, y * 6, (byte[])row.Content, row.Offset, 6);
            }

            Pages.Registered(dcx, () =>
            {
                var saved = new MemoryStream();
                ImGearFileFormats.SavePage(page, saved, 0, ImGearSavingModes.OVERWRITE,
                    (ImGearSavingFormats)((int)ImGearFormats.DCX | ((int)ImGearCompressions.RLE << 16)));
                byte[] file = saved.ToArray();
                Assert.Equal(987654321, BitConverter.ToInt32(file, 0));
                Assert.Equal(4100, BitConverter.ToInt32(file, 4));
                Assert.Equal(0, BitConverter.ToInt32(file, 8));
                Assert.Equal(0x0A, file[4100]);

                ImGearRasterPage back = Pages.Make(2, 2, ImGearColorSpaceIDs.RGB, new[] { 8, 8, 8 });
                Pages.Read(dcx, file, back);
                Assert.Equal(Picture, Pages.Pixels(back));
            });
        }
    }
}
