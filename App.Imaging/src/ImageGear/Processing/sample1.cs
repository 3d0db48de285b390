/*
 * Holds two colour adjustments that work directly on the rasters of an ImGearRasterPage.
 * MonochromeFilmClass resamples a caller's curve into one weight per possible first HLS sample. It
 * then reads each pixel from an HLS clone, writes one grey level into all of the page's RGB
 * samples for that pixel, and converts the page back. SaturationClass does all its work in its
 * constructor, mixing each byte RGB pixel with its own grey mean.
 */
using System;

namespace ImageGear.Processing
{/// <summary>
    /// Converts an image to monochrome, placing each pixel within its
    /// lightness range according to a response curve over the hue.
    /// </summary>
    [Obsolete("MonochromeFilmClass is an internal class which will be removed from the public API in a future release.")]
    public class MonochromeFilmClass
    {
        /*
        * ===================================================================
        * Metods
        * ===================================================================
        */

        /// <summary>
        /// Transform
        /// </summary>
        /// <param name="hls">Input HLS pixel array.</param>
        /// <param name="index">Index value.</param>
        public byte Transform(byte[] hls, int index)
        {
            // The second and third samples are normalised to 0..1 and fed to the HLS-to-RGB m1/m2
            // formula, while the first sample indexes histo. The result lies between m1 and m2 by
            // that weight. Example: saturation 0 gives m1 = m2 = lightness, so the first sample
            // has no effect; lightness 0.5 and saturation 1 give m1 0 and m2 1, so the output is
            // histo[hue] × 255.
            double hlsl  = hls[index + 1] / 255f;
            double hlss  = hls[index + 2] / 255f;
            double hlsm2 = (hlsl <= 0.5) ? (hlsl * (1.0 + hlss)) : (hlsl + hlss - hlsl * hlss);
            double hlsm1 = 2.0 * hlsl - hlsm2;

            return (byte)((hlsm1 + (hlsm2 - hlsm1) * histo [(int)hls[index]]) * 255.0);
        }

        public ushort Transform(ushort[] hls, int index)
        {
            // 16-bit counterpart of the byte Transform. It scales by 65535 and indexes histo with
            // the full 16-bit first sample.
            double hlsl = hls[index + 1] / 65535f;
            double hlss = hls[index + 2] / 65535f;
            double hlsm2 = (hlsl <= 0.5) ? (hlsl * (1.0 + hlss)) : (hlsl + hlss - hlsl * hlss);
            double hlsm1 = 2.0 * hlsl - hlsm2;

            return (ushort)((hlsm1 + (hlsm2 - hlsm1) * histo [(int)hls[index]]) * 65535.0);
        }

        public MonochromeFilmClass(ImageGear.Core.ImGearRasterPage page, double[] histogram)
        {
            // histo gets one weight for every possible sample value at the page's channel depth,
            // for example 256 for 8 bits.
            histo = SetHisto (histogram, 1 << page.DIB.BitsPerChannel);

            // Hue is read from an HLS copy, while the page itself becomes RGB output with the
            // same value written to all three samples per column, then goes back to its original colour space.
            ImageGear.Core.ImGearRasterPage tmp = (ImageGear.Core.ImGearRasterPage)page.Clone ();
            ImageGear.Core.ImGearColorSpaceIDs oldspace = page.DIB.ColorSpace.Value;

            ImGearRasterProcessing.ConvertColorSpace (tmp, new ImageGear.Core.ImGearColorSpace (ImageGear.Core.ImGearColorSpaceIDs.HLS));
            ImGearRasterProcessing.ConvertColorSpace (page, new ImageGear.Core.ImGearColorSpace (ImageGear.Core.ImGearColorSpaceIDs.RGB), false);

            int width = page.DIB.Width;

            for (int r = 0; r < page.DIB.Height; r++)
            {
                Array raster = page.DIB.GetRaster (r).Content;
                Array raster1 = tmp.DIB.GetRaster (r).Content;

                int roffs = page.DIB.GetRaster (r).Offset;
                int roffs1 = tmp.DIB.GetRaster (r).Offset;

                // Any raster that is not byte[] is treated as ushort[].
                if (raster is byte[])
                {
                    // c / 3 * 3 rounds each output sample down to its pixel's first HLS sample, so
                    // all three RGB samples of a pixel get the same grey. Example: c = 4 reads
                    // from index roffs1 + 3.
                    for (int c = 0; c < width * 3; c++)
                        ((byte[])raster) [roffs + c] =
                            Transform ((byte[])raster1, roffs1 + c / 3 * 3);
                }
                else
                {
                    for (int c = 0; c < width * 3; c++)
                        ((ushort[])raster) [roffs + c] =
                            Transform ((ushort[])raster1, roffs1 + c / 3 * 3);
                }
            }

            ImGearRasterProcessing.ConvertColorSpace (page, new ImageGear.Core.ImGearColorSpace (oldspace));

        } // MonochromeFilmClass::MonochromeFilmClass ()

        /// <summary>
        /// Linearly resamples the control curve to size entries, mapping position i to i ×
        /// (values.Length − 1) / size. Example: 5 values and size 256 give factor 64, so entry 96
        /// lands at 1.5, halfway between values[1] and values[2]. values needs at least two
        /// entries, since values[ipos + 1] is always read.
        /// </summary>
        public double[] SetHisto(double[] values, int size)
        {
            double[] hst = new double [size];

            int size0 = values.Length - 1;
            double factor = size * 1f / size0;

            for (int i = 0; i < size; i++)
            {
                double pos = i / factor;
                int ipos = (int)pos;
                double diff = pos - (int)pos;
                hst [i] = values [ipos] + (values [ipos + 1] - values[ipos]) * diff;
            }
            
            return hst;
        }

        /*
        * ===================================================================
        * Data Members
        * ===================================================================
        */
        double[] histo;


    }; // class MonochromeFilmClass

    /// <summary>
    /// Modifies saturation of the color of an image.
    /// </summary>
    [Obsolete("SaturationClass is an internal class which will be removed from the public API in a future release.")]
    public class SaturationClass
    {
        /// <summary>
        /// Each pixel is three bytes. Every channel moves between the pixel's grey mean and its own
        /// value by saturation: 1 leaves colours unchanged, 0 makes them grey, and larger values
        /// push them further from grey.
        /// </summary>
        public SaturationClass(ImageGear.Core.ImGearRasterPage page, double saturation, bool isBoost)
        {
            double coeff1;
            double coeff2;
            double gray_level;

            coeff1 = saturation;
            coeff2 = 1.0f - saturation;

            for (int row = 0; row < page.DIB.Height; row++)
            {
                byte[] source = page.DIB.GetRaster (row).Content as byte [];

                int offset = page.DIB.GetRaster (row).Offset;
                int end = page.DIB.Width * 3 + offset;

                for (int i = offset; i < end; i += 3)
                {
                    gray_level = ( source[i] + source[i+1] + source[i+2] ) / 3.0;
                    for (int j = 0; j < 3; j++)
                    {
                        double result = source[i+j] * coeff1 + gray_level * coeff2;

                        if (isBoost)
                        {
                            // isBoost also stretches contrast around 128 by the same factor.
                            // Example: red in (200, 100, 0) with saturation 1.5 becomes 250, then
                            // (250 − 128) × 1.5 + 128 = 311, which is clamped to 255.
                            result = (result - 128) * saturation + 128;
                        }
                        if (result < 0)
                        {
                            result = 0;
                        }
                        else if (result > 255)
                        {
                            result = 255;
                        }

                        source[i+j] = (byte)result;
                    }
                }
            }
        }
    }; // class SaturationClass
} // ImageGear.Processing
