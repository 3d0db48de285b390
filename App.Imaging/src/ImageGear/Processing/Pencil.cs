/*
 * Redraws the source page in place as a tiled mask shaded by the source's brightness. Each source
 * pixel, read as three bytes, takes the mask pixel at the same position modulo the mask size,
 * scaled by the sum of its three bytes over 768. A three-channel mask is copied channel by
 * channel, while any other mask gives its first byte to all three channels. The mask is only read.
 */
using System;
using ImageGear.Core;

namespace ImageGear.Processing
{
    [Obsolete("Pencil is an internal class which will be removed from the public API in a future release.")]
    public class Pencil
    {
        /// <summary>
        /// Constructor of the Pencil class.
        /// </summary>
        /// <param name="source">ImGearRasterPage object containing source image.</param>
        /// <param name="mask">ImGearRasterPage object containing mask image.</param>
        public Pencil(ImGearRasterPage source, ImGearRasterPage mask)
        {
            int maskOffset = mask.DIB.GetRaster(1).Offset;
            int srcOffset = source.DIB.GetRaster(1).Offset;
            int width = source.DIB.Width;
            int height = source.DIB.Height;
            int maskWidth = mask.DIB.Width;
            int maskHeight = mask.DIB.Height;
            var srcContents = (source.DIB.GetRaster(0).Content as byte[]);
            var maskContents = (mask.DIB.GetRaster(0).Content as byte[]);
            int channelCount = mask.DIB.ChannelCount;
            int rgbMask = channelCount == 3 ? 1 : 0;

            for (int y = 0; y < height; y++)
            {
                for (int x = 0; x < width; x++)
                {
                    // The mask tiles across the source; for example, with a mask 64 wide, x 130
                    // reads mask column 2.
                    int maskYPos = y % maskHeight;
                    int maskXPos = x % maskWidth;
                    int pOffset = y * srcOffset + x * 3;
                    int pMaskOffset = maskYPos * maskOffset + maskXPos * channelCount;
                    //sum the intensities of the pixel and calculate the factor.
                    double factor = (srcContents[pOffset] + srcContents[pOffset + 1] + srcContents[pOffset + 2]) / 768f;
                    // For example, a source pixel (128, 128, 128) gives 384 / 768 = 0.5, so a mask
                    // value of 200 becomes 100.
                    if (rgbMask > 0)
                    {
                        for (int c = 0; c < 3; c++)
                            srcContents[pOffset + c] = (byte)(maskContents[pMaskOffset + c] * factor);
                    }
                    else
                    {
                        for (int c = 0; c < 3; c++)
                            srcContents[pOffset + c] = (byte)(maskContents[pMaskOffset] * factor);
                    }
                }
            }
        }
    }
}
