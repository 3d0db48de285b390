using System;
using System.Reflection;
using ImageGear.Core;
using Xunit;

namespace ImageGear.Tests
{
    // The run-length rows of bilevel images are internal and every public way to a page passes
    // the licence check, so the row code is reached by reflection.
    public class RunLengthRowTests
    {
        private const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static;
        private static readonly Assembly Library = typeof(ImGearDIB).Assembly;

        // Rotating a bilevel page normalises the run lists before and after turning the bits;
        // each row must read the same afterwards and keep its three width entries at the end.
        [Fact]
        public void NormalizingTwiceKeepsEveryPixelAndTheRowEnd()
        {
            Type dibType = Library.GetType("App.Metadata.RunLengthDib");
            object dib = Activator.CreateInstance(dibType, Any, null,
                new object[] { 8, 1, new ImGearColorSpace(ImGearColorSpaceIDs.Indexed), true }, null);
            FieldInfo rowRuns = dibType.GetField("RowRuns", Any);
            ((int[][])rowRuns.GetValue(dib))[0] = new[] { 6, 2, 5, 8, 8, 8 };
            MethodInfo readPixel = dibType.GetMethod("ReadPixel", Any);
            var before = new int[8];
            for (int x = 0; x < 8; x++) before[x] = (int)readPixel.Invoke(dib, new object[] { x, 0 });

            MethodInfo normalize = Library.GetType("ColorConversion.PaletteContrastHelper").GetMethod("NormalizeRowRuns", Any);
            normalize.Invoke(null, new[] { dib });
            normalize.Invoke(null, new[] { dib });

            int[] row = ((int[][])rowRuns.GetValue(dib))[0];
            for (int x = 0; x < 8; x++) Assert.Equal(before[x], (int)readPixel.Invoke(dib, new object[] { x, 0 }));
            Assert.Equal(row.Length, row[0]);
            Assert.Equal(new[] { 8, 8, 8 }, new[] { row[row.Length - 3], row[row.Length - 2], row[row.Length - 1] });
        }

        // An area read takes the rows it names, as pixel reads of the same coordinates do.
        [Fact]
        public void AnAreaReadTakesTheRowsItNames()
        {
            Type dibType = Library.GetType("App.Metadata.RunLengthDib");
            var dib = (ImGearDIB)Activator.CreateInstance(dibType, Any, null,
                new object[] { 4, 10, new ImGearColorSpace(ImGearColorSpaceIDs.Indexed), true }, null);
            dibType.GetMethod("WritePixel", Any).Invoke(dib, new object[] { 1, 3, 0 });

            ImGearPixelArray area = dib.GetAreaCopy(0, 2, 4, 5);
            for (int y = 2; y < 5; y++)
                for (int x = 0; x < 4; x++)
                    Assert.Equal(dib.GetPixelCopy(x, y)[0], area[(y - 2) * 4 + x, 0]);
        }
    }
}
