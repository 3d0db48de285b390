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
    }
}
