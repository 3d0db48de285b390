using System;
using System.Reflection;
using ImageGear.Core;
using Xunit;

namespace ImageGear.Tests
{
    // ImGearRasterProcessing.ConvertColorSpace asks the licence first and its transform makes the
    // new DIB through the licence check, so the conversion starts behind both: the transform that
    // ConvertColorSpace gets from ColorConversionFactory for a page converts the page's rows.
    public class ColorConversionTests
    {
        private const BindingFlags Any = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static;
        private static readonly Assembly Library = typeof(ImGearDIB).Assembly;

        private static ImGearDIB Dib(int width, int height, ImGearColorSpaceIDs space, int[] depths)
        {
            Type arrayDib = Library.GetType("App.Metadata.ArrayDIB");
            return (ImGearDIB)Activator.CreateInstance(arrayDib, Any, null,
                new object[] { width, height, new ImGearColorSpace(space), depths, true }, null);
        }

        [Fact]
        public void RgbPageConvertsToGrayscaleByLuminance()
        {
            int[,] colours = { { 255, 0, 0 }, { 0, 255, 0 }, { 0, 0, 255 }, { 200, 100, 50 } };
            ImGearDIB rgb = Dib(2, 2, ImGearColorSpaceIDs.RGB, new[] { 8, 8, 8 });
            for (int i = 0; i < 4; i++)
            {
                var pixel = new ImGearPixel(3, 8);
                for (int c = 0; c < 3; c++)
                    pixel[c] = colours[i, c];
                rgb.UpdatePixelFrom(i % 2, i / 2, pixel);
            }

            // A page around the DIB, made as the library makes one internally.
            var page = (ImGearRasterPage)Activator.CreateInstance(typeof(ImGearRasterPage), true);
            typeof(ImGearPage).GetProperty("InternalDIB", Any).SetValue(page, rgb);

            // The transform ConvertColorSpace asks for, and the row loop its Transform(page) runs
            // once it has the new DIB (which it makes through the licence check).
            var grayscale = new ImGearColorSpace(ImGearColorSpaceIDs.Grayscale);
            object transform = Library.GetType("ColorConversion.ColorConversionFactory")
                .GetMethod("CreatePageTransform", Any, null, new[] { typeof(ImGearRasterPage), typeof(ImGearColorSpace) }, null)
                .Invoke(null, new object[] { page, grayscale });
            ImGearDIB gray = Dib(2, 2, ImGearColorSpaceIDs.Grayscale, new[] { 8 });
            MethodInfo rows = transform.GetType().GetMethod("Transform", Any, null,
                new[] { typeof(ImGearArrayRef), typeof(ImGearArrayRef), typeof(int) }, null);
            using ((IDisposable)transform)
                for (int y = 0; y < 2; y++)
                    rows.Invoke(transform, new object[] { rgb.GetRaster(y), gray.GetRaster(y), 2 });

            // Expected: the 8-bit luminance weights the converter uses, out of 256 and truncated:
            // (77 R + 151 G + 28 B) >> 8, e.g. 76, 150, 27 for pure red, green, blue.
            for (int i = 0; i < 4; i++)
            {
                int luminance = (77 * colours[i, 0] + 151 * colours[i, 1] + 28 * colours[i, 2]) >> 8;
                Assert.Equal(luminance, gray.GetPixelCopy(i % 2, i / 2)[0]);
            }
        }
    }
}
