/*
 * Replaces each pixel with a glow based on how much its 3 by 3 neighbours differ from it. The page
 * is converted to RGB at 8 bits per channel if needed. Pixels are read from a clone so that
 * already written results never feed later neighbours, and the results are written into the page
 * before the original colour space and depths are restored. For each pixel, weighted absolute
 * differences are summed per channel, raised at the image border, zeroed when their mean is below
 * sharpness, and blended with that mean by saturation.
 */
using System;
using ImageGear.Core;

namespace ImageGear.Processing
{
    [Obsolete("GlowingEdgesClass is an internal class which will be removed from the public API in a future release.")]

    public class GlowingEdgesClass
    {
        public GlowingEdgesClass(ImGearRasterPage  page, int intensity, int sharpness, double saturation)
        {
            var initialColorSpace = page.DIB.ColorSpace;
            var bitDepths = page.DIB.ChannelDepths;

            if (initialColorSpace.Value != ImGearColorSpaceIDs.RGB)
                ImGearRasterProcessing.ConvertColorSpace(page, new ImGearColorSpace(ImGearColorSpaceIDs.RGB));

            // Only the first channel's depth is checked; the loops below read three bytes per
            // pixel.
            if (bitDepths[0] != 8)
            {
                //Convert to 8 bpp
                ImGearRasterProcessing.ChangeChannelDepths(page, new[] { 8, 8, 8 });
            }

            // Saturation 1 keeps the per-channel differences and 0 gives every channel their mean;
            // for example, sums (30, 60, 90) with mean 60 and saturation 0.5 give (45, 60, 75).
            var l2 = saturation;
            var l1 = 1 - saturation;

            // duplicate the image
            var dupPage = (ImGearRasterPage)page.Clone();

            // and cache some useful parameters
            var rowSize = page.DIB.GetRaster(1).Offset;
            var width = page.DIB.Width;
            var height = page.DIB.Height;
            var dupContents = (byte[])dupPage.DIB.GetRaster(0).Content;
            var contents = (byte[])page.DIB.GetRaster(0).Content;

            // matrix definition
            var matrix = new Double[,]
            {
                {0.5, 1, 0.5},
                {1, 0, 1},
                {0.5, 1, 0.5}
            };

            int i, j;

            for (i = 0; i < 3; i++)
            {
                for (j = 0; j < 3; j++)
                {
                    // Weights scale by intensity/3, so intensity 6 gives 1 at the corners, 2 at
                    // the sides and 0 at the centre.
                    matrix[i,j] *= intensity/3F;
                }
            }

            // From here on, intensity is the half window size, which is 1 for this 3 by 3 matrix.
            intensity = matrix.GetLength(0)/2;
            var col = new byte[3];
            var values = new Double[3];

            for (var y = 0; y < height; y++)
                for (var x = 0; x < width; x++)
                {
                    var offset = y*rowSize + x*3;

                    for (var z = 0; z < 3; z++)
                        col[z] = dupContents[z + offset];

                    values[0] = values[1] = values[2] = 0.0;

                    // We cannot access pixel that is out of the image bounds.
                    // So if one of our coordinates are wrong, assign coordinates to the image
                    // border and draw a frame based on the image border.
                    var isFrame = false;
                    // YFrom and YTo hold column bounds taken from x, while XFrom and XTo hold row
                    // bounds taken from y.
                    var YFrom = x - intensity;
                    var XFrom = y - intensity;
                    var YTo = x + intensity;
                    var XTo = y + intensity;

                    if (YFrom < 0)
                    {
                        YFrom = 0;
                        isFrame = true;
                    }

                    if (XFrom < 0)
                    {
                        XFrom = 0;
                        isFrame = true;
                    }

                    if (YTo >= width)
                    {
                        YTo = width - 1;
                        isFrame = true;
                    }

                    if (XTo >= height)
                    {
                        XTo = height - 1;
                        isFrame = true;
                    }

                    for (var row = XFrom; row <= XTo; row++)
                    {
                        for (var column = YFrom; column <= YTo; column++)
                        {
                            offset = row*rowSize + column*3;
                            for (var z = 0; z < 3; z++)
                            {
                                // The matrix is symmetric, so swapping its index order would not
                                // change the weight.
                                values[z] += System.Math.Abs(dupContents[z + offset] - col[z])*matrix[column - x + intensity, row - y + intensity];
                            }
                        }
                    }

                    // A clipped window covers fewer neighbours, so border sums are raised by half.
                    if (isFrame)
                    {
                        for (var z = 0; z < 3; z++)
                            values[z] *= 1.5;
                    }

                    var intensityTemp = (values[0] + values[1] + values[2])/3.0;

                    if (intensityTemp < sharpness)
                        values[0] = values[1] = values[2] = 0;

                    offset = y*rowSize + x*3;

                    for (var z = 0; z < 3; z++)
                    {
                        values[z] = values[z]*l2 + intensityTemp*l1;
                        if (values[z] < 0)
                            values[z] = 0;

                        if (values[z] > 255)
                            contents[z + offset] = 255;
                        else
                            contents[z + offset] = (System.Byte)values[z];
                    }
                }

            // The colour space is restored before the depths, in the same order used on entry.
            if (initialColorSpace.Value != ImGearColorSpaceIDs.RGB)
                ImGearRasterProcessing.ConvertColorSpace(page, initialColorSpace);

            if (bitDepths[0] != 8)
            {
                //Convert back to initial bitdepth
                ImGearRasterProcessing.ChangeChannelDepths(page, bitDepths);
            }
        }
    }
}
