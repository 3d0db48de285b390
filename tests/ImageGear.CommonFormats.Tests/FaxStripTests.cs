using System.Collections.Generic;
using System.IO;
using System.Reflection;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.Tests;
using Xunit;

namespace ImageGear.CommonFormats.Tests
{
    // The bilevel strip coding of 125 (ARB/BRB, built as 187's Group34StripDecoder/Encoder): the
    // one-dimensional Modified Huffman case (TIFF compression 2), which codes each row on its own
    // and passes the decoder's Huffman flag.
    public class FaxStripTests
    {
        // A row of the core's run-length DIB: the positions where the value changes, the first
        // run being of value 1, then three copies of the width.
        private static int[] Runs(int[] values)
        {
            var runs = new List<int> { 0 };
            int color = 1;
            for (int x = 0; x < values.Length; x++)
                if (values[x] != color)
                {
                    runs.Add(x);
                    color = values[x];
                }
            runs.Add(values.Length);
            runs.Add(values.Length);
            runs.Add(values.Length);
            runs[0] = runs.Count;
            return runs.ToArray();
        }

        // The Compression tag (259) of the file's first IFD.
        private static int CompressionTag(byte[] tiff)
        {
            bool little = tiff[0] == 0x49;
            System.Func<int, int> u16 = at => little ? tiff[at] | tiff[at + 1] << 8 : tiff[at] << 8 | tiff[at + 1];
            System.Func<int, int> u32 = at => little ? u16(at) | u16(at + 2) << 16 : u16(at) << 16 | u16(at + 2);
            int ifd = u32(4);
            for (int i = 0, n = u16(ifd); i < n; i++)
                if (u16(ifd + 2 + 12 * i) == 259)
                    return u16(ifd + 2 + 12 * i + 8);
            return -1;
        }

        [Fact]
        public void AModifiedHuffmanTiffPageKeepsItsRuns()
        {
            // Rows wider than 2560 pixels use the extended make-up codes; one row of a single run.
            const int width = 2700, height = 12;
            ImGearRasterPage page = Pages.MakeBilevel(width, height);
            FieldInfo rowRuns = page.DIB.GetType().GetField("RowRuns", Pages.Any);
            var rows = (int[][])rowRuns.GetValue(page.DIB);
            for (int y = 0; y < height; y++)
            {
                var values = new int[width];
                for (int x = 0; x < width; x++)
                    values[x] = y == 5 ? 0 : ((x * (y + 1)) % 89) < 30 + y ? 1 : 0;
                rows[y] = Runs(values);
            }
            IImGearFormat format = Pages.Format("App.Core.TiffCodec");
            var output = new MemoryStream();
            Pages.Registered(format, () => ImGearFileFormats.SavePage(page, output, 0, ImGearSavingModes.OVERWRITE,
                (ImGearSavingFormats)((int)ImGearFormats.TIF | ((int)ImGearCompressions.HUFFMAN << 16))));
            Assert.Equal(2, CompressionTag(output.ToArray()));
            ImGearRasterPage loaded = Pages.Load(format, output.ToArray(), Pages.MakeBilevel(width, height));
            var got = (int[][])rowRuns.GetValue(loaded.DIB);
            for (int y = 0; y < height; y++)
            {
                Assert.True(got[y] != null, "row " + y + " was not decoded");
                for (int i = 1; i < rows[y][0] - 2; i++)
                    Assert.True(rows[y][i] == got[y][i], "row " + y + " index " + i + ": " + string.Join(",", rows[y]) + " / " + string.Join(",", got[y]));
            }
        }
    }
}
