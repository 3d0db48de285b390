using System;
using System.Reflection;
using ImageGear.Core;
using ImageGear.Processing;
using Xunit;

namespace ImageGear.Tests
{
    // Pages pass the licence check, so rotation is reached on the internal DIB class that
    // ImGearProcessing.Rotate hands a page's DIB to, by reflection.
    public class DibProcessingTests
    {
        private const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static;
        private static readonly Assembly Library = typeof(ImGearDIB).Assembly;

        // A grey ramp: pixel (x, y) holds 10 * y + x.
        private static ImGearDIB GrayDib(int width, int height)
        {
            Type arrayDib = Library.GetType("App.Metadata.ArrayDIB");
            var dib = (ImGearDIB)Activator.CreateInstance(arrayDib, Any, null,
                new object[] { width, height, new ImGearColorSpace(ImGearColorSpaceIDs.Grayscale), new[] { 8 }, true }, null);
            for (int y = 0; y < height; y++)
                for (int x = 0; x < width; x++)
                {
                    var pixel = new ImGearPixel(1, 8);
                    pixel[0] = 10 * y + x;
                    dib.UpdatePixelFrom(x, y, pixel);
                }
            return dib;
        }

        private static int At(ImGearDIB dib, int x, int y)
        {
            return dib.GetPixelCopy(x, y)[0];
        }

        [Fact]
        public void QuarterTurnsSwapTheSidesAndMovePixelsClockwise()
        {
            ImGearDIB src = GrayDib(3, 2);
            MethodInfo rotate = Library.GetType("ColorConversion.ImageRotator").GetMethod("RotateRightAngle", Any);

            var turned = (ImGearDIB)rotate.Invoke(null, new object[] { src, ImGearRotationValues.VALUE_90 });

            Assert.Equal(2, turned.Width);
            Assert.Equal(3, turned.Height);
            // Clockwise: the first column, read bottom up, becomes the first row.
            for (int x = 0; x < 3; x++)
                for (int y = 0; y < 2; y++)
                    Assert.Equal(At(src, x, y), At(turned, 1 - y, x));

            var back = (ImGearDIB)rotate.Invoke(null, new object[] { turned, ImGearRotationValues.VALUE_270 });
            for (int x = 0; x < 3; x++)
                for (int y = 0; y < 2; y++)
                    Assert.Equal(At(src, x, y), At(back, x, y));
        }

        // A row accessor reused for a shorter row (the colour transforms pass each call's own
        // pixel count) must read and write that row only, not its longer earlier buffer.
        [Theory]
        [InlineData("ShortChannel", typeof(short))]
        [InlineData("IntChannel", typeof(int))]
        [InlineData("ByteToShortChannel", typeof(short))]
        [InlineData("ByteToIntChannel", typeof(int))]
        [InlineData("IntToByteChannel", typeof(byte))]
        [InlineData("IntToShortChannel", typeof(short))]
        [InlineData("ShortToByteChannel", typeof(byte))]
        [InlineData("ShortToIntChannel", typeof(int))]
        [InlineData("BytePixelAccessor2", typeof(byte))]
        public void ARowAccessorReusedForAShorterRowTouchesOnlyThatRow(string name, Type element)
        {
            Type type = Library.GetType("ColorConversion." + name);
            object channel = Activator.CreateInstance(type, Any, null, new object[] { 1 }, null);
            Action<Array, int> pass = (row, length) =>
            {
                type.GetMethod("Init", Any).Invoke(channel, new object[] { new ImGearArrayRef(row), length });
                type.GetMethod("Cache", Any).Invoke(channel, null);
                type.GetMethod("Flush", Any).Invoke(channel, null);
            };
            pass(Array.CreateInstance(element, 8), 8);

            Array shorter = Array.CreateInstance(element, 6);
            for (int i = 0; i < 6; i++)
                shorter.SetValue(Convert.ChangeType(i < 4 ? i + 1 : 7, element), i);
            pass(shorter, 4);

            for (int i = 0; i < 6; i++)
                Assert.Equal(i < 4 ? i + 1 : 7, Convert.ToInt32(shorter.GetValue(i)));
        }

        [Fact]
        public void BilevelOrNotMergeSetsWhereFirstIsSetOrSecondIsNot()
        {
            Type orNot = Library.GetType("ColorConversion.RasterMerger").GetNestedType("OrNotMerge", Any);
            object merge = Activator.CreateInstance(orNot, true);
            MethodInfo apply = orNot.GetMethod("Apply", Any);
            Func<int, int, int> at = (a, b) => (int)apply.Invoke(merge, new object[] { a, b });

            Assert.Equal(1, at(0, 0));
            Assert.Equal(0, at(0, 1));
            Assert.Equal(1, at(1, 0));
            Assert.Equal(1, at(1, 1));
        }

        // A view over unsigned samples reads values above the signed range as they are.
        [Fact]
        public void UnsignedSampleArraysReadBackWithoutTurningNegative()
        {
            MethodInfo create = Library.GetType("App.Metadata.ArrayAccessor").GetMethod("CreateAccessor", Any, null, new[] { typeof(Array) }, null);
            object shorts = create.Invoke(null, new object[] { new ushort[] { 40000 } });
            object ints = create.Invoke(null, new object[] { new uint[] { 3000000000 } });

            Assert.Equal(40000, (int)shorts.GetType().GetMethod("Get32", Any).Invoke(shorts, new object[] { 0 }));
            MethodInfo wide = ints.GetType().GetMethod("Get_t", Any, null, new[] { typeof(int), typeof(ulong) }, null);
            Assert.Equal(3000000000UL, (ulong)wide.Invoke(ints, new object[] { 0, 0UL }));
        }

        // Channels wider than 32 bits have no row processor; inverting or stretching such an
        // image leaves it as it is, as the other contrast passes do.
        [Fact]
        public void ContrastPassesWithNoRowProcessorForTheDepthLeaveTheImage()
        {
            Type arrayDib = Library.GetType("App.Metadata.ArrayDIB");
            var dib = (ImGearDIB)Activator.CreateInstance(arrayDib, Any, null,
                new object[] { 2, 2, new ImGearColorSpace(ImGearColorSpaceIDs.Grayscale), new[] { 64 }, true }, null);
            Type contrast = Library.GetType("ColorConversion.ContrastProcessor");

            foreach (string name in new[] { "ApplyContrast", "ApplyMinMaxStretch" })
                Assert.Same(dib, contrast.GetMethod(name, Any).Invoke(null, new object[] { dib, ImGearContrastModes.PIXEL, 0, 1, null, false }));
        }
    }
}
