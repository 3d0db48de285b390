/*
 * Darkens each pixel by how much the luminance around it differs from its own, then tints the
 * result. After the page is converted to RGB at 8 bits per channel, a 7 by 7 kernel is turned into
 * weights. For every pixel of a clone, the weighted absolute luminance differences over the
 * clipped window are summed into totaldif. Each page channel is then set to the clone's value
 * times (255 - totaldif) / 255, clamped at 0 and multiplied by the matching entry of color, before
 * the colour space and depths are restored.
 */
using System;
using ImageGear.Core;

namespace ImageGear.Processing
{
    [Obsolete("HotWaxClass is an internal class which will be removed from the public API in a future release.")]
    public class HotWaxClass
    {
        public HotWaxClass(ImGearRasterPage page, double[] color)
        {
            const int weightFactor = 4;
            var initialColorSpace = page.DIB.ColorSpace;
            var bitDepths = page.DIB.ChannelDepths;

            if (initialColorSpace.Value != ImGearColorSpaceIDs.RGB)
                ImGearRasterProcessing.ConvertColorSpace(page, new ImGearColorSpace(ImGearColorSpaceIDs.RGB));

            if (bitDepths[0] != 8)
            {
                // Convert to 8 bpp
                ImGearRasterProcessing.ChangeChannelDepths(page, new[] { 8, 8, 8 });
            }

            var dupPage = (ImGearRasterPage)page.Clone();

            int rowSize = page.DIB.GetRaster(1).Offset;
            int width = page.DIB.Width;
            int height = page.DIB.Height;
            var dupContents = dupPage.DIB.GetRaster(0).Content as byte[];
            var pageContents = page.DIB.GetRaster(0).Content as byte[];

            var kernel = new double[7, 7]
            {
                {252, 253, 247, 246, 247, 253, 252},
                {249, 211, 164, 161, 164, 211, 249},
                {239, 152, 119, 139, 119, 152, 239},
                {227, 123,  98,   0,  98, 123, 227},
                {226, 113,  61,  58,  61, 113, 226},
                {240, 171, 101,  85, 101, 171, 240},
                {251, 244, 228, 220, 228, 244, 251}
            };

            int column, row;


            for (column = 0; column < 7; column++)
            {
                for (row = 0; row < 7; row++)
                {
                    // Each entry becomes (255 - k) * 4 / 2555, so 252 gives about 0.0047 and 58
                    // gives about 0.308; the centre weight never matters because its difference is
                    // always 0.
                    kernel[column, row] = 255 - kernel[column, row];
                    kernel[column, row] = kernel[column, row] * (weightFactor / 2555.0F);
                }
            }

            // With halfNearness at 3, the window reaches three pixels each way.
            int halfNearness = kernel.GetLength(0) / 2;

            byte[] col = new byte[3];
            var values = new double[3];

            for (int y = 0; y < height; y++)
            {
                for (int x = 0; x < width; x++)
                {
                    int offset = y * rowSize + x * 3;

                    for (int z = 0; z < 3; z++)
                        col[z] = dupContents[z + offset];

                    values[0] = values[1] = values[2] = 0.0;

                    double totaldif = 0.0;

                    // Luminance weights channels 0 to 2 by 0.222, 0.704 and 0.071, both here and
                    // for every neighbour.
                    double lum = col[0] * 0.222 + col[1] * 0.704 + col[2] * 0.071;

                    int XFrom = x - halfNearness, YFrom = y - halfNearness;
                    int XTo = x + halfNearness, YTo = y + halfNearness;

                    // We cannot access pixel that is out of the image bounds.
                    // So if one of our coordinates are wrong, assign coordinates
                    // to the image border and draw a frame.
                    bool isFrame = false;
                    if (XFrom < 0)
                    {
                        XFrom = 0;
                        isFrame = true;
                    }

                    if (YFrom < 0)
                    {
                        YFrom = 0;
                        isFrame = true;
                    }

                    if (XTo >= width)
                    {
                        XTo = width - 1;
                        isFrame = true;
                    }

                    if (YTo >= height)
                    {
                        YTo = height - 1;
                        isFrame = true;
                    }

                    for (int row2 = YFrom; row2 <= YTo; row2++)
                    {
                        for (int column2 = XFrom; column2 <= XTo; column2++)
                        {
                            offset = row2 * rowSize + column2 * 3;
                            if (offset < 0)
                            {
                                offset = 0;
                            }

                            double nbLum = dupContents[offset] * 0.222 + dupContents[offset + 1] * 0.704 + dupContents[offset + 2] * 0.071;
                            // The first kernel index is the horizontal offset, so each line of the
                            // literal above holds the weights for one column of the window.
                            totaldif += Math.Abs(nbLum - lum) * kernel[column2 - x + halfNearness, row2 - y + halfNearness];
                        }
                    }

                    if (isFrame)
                    {
                        // Clipped windows are scaled by the span ratio; for a corner pixel both
                        // spans are 3, giving 9 / 49, about 0.18.
                        totaldif *= 1.0f * (XTo - XFrom) * (YTo - YFrom) / (2 * halfNearness + 1) / (2 * halfNearness + 1);
                    }

                    offset = y * rowSize + x * 3;

                    double newValue;

                    for (int z = 0; z < 3; z++)
                    {
                        // Dividing by 255 / (255 - totaldif) multiplies by (255 - totaldif) / 255.
                        // For example, totaldif 51 turns 200 into 160, while a totaldif above 255
                        // gives a negative value that is clamped to 0.
                        newValue = 255 / (255 - totaldif);
                        values[z] = dupContents[z + offset] / newValue;
                        if (values[z] < 0)
                            values[z] = 0;
                    }

                    for (int z = 0; z < 3; z++)
                    {
                        if (values[z] < 0)
                            values[z] = 0;

                        if (values[z] > 255)
                            pageContents[z + offset] = 255;
                        else
                            pageContents[z + offset] = (byte)(values[z] * color[z]);
                    }
                }
            }

            if (initialColorSpace.Value != ImGearColorSpaceIDs.RGB)
                ImGearRasterProcessing.ConvertColorSpace(page, initialColorSpace);

            if (bitDepths[0] != 8)
            {
                // Convert back to original bit depth
                ImGearRasterProcessing.ChangeChannelDepths(page, bitDepths);
            }
        }
    }
}
