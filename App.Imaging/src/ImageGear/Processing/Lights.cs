/*
 * Relights an 8-bit, three-channel image. Each output pixel takes the nearest source pixel after
 * scaling, sums the three-channel contributions of every spotlight at that source position, adds
 * the ambient level, and applies the total to the pixel's channels.
 */
namespace ImageGear.Processing
{
    using ImageGear.Core;
    using System;

    [Obsolete("Lights is an internal class which will be removed from the public API in a future release.")]
    public class Lights
    {
        private ImGearRasterPage page;
        private ImGearSpotlight[] spotlights;
        private double ambient;

        public Lights(ImGearRasterPage page, ImGearSpotlight[] spots, double ambient)
        {
            this.page = page;
            this.spotlights = spots;
            this.ambient = ambient;
        }

        /// <summary>
        /// Renders into the same page it reads, so both scales are 1.
        /// </summary>
        public void DoProcess()
        {
            this.MakePreview(this.page);
        }

        public void MakePreview(ImGearRasterPage previewpage)
        {
            double[] light = new double[3];
            int height = ((ImGearPage) previewpage).DIB.Height;
            int width = ((ImGearPage) previewpage).DIB.Width;
            // Gives the number of source rows per preview row: a 400-row source with a 100-row
            // preview gives 4, so preview row 10 reads source row 40.
            double rowScale = (1f * ((ImGearPage) this.page).DIB.Height) / height;
            double columnScale = (1f * ((ImGearPage) this.page).DIB.Width) / width;
            for (int y = 0; y < height; y++)
            {
                ImGearArrayRef previewRaster = ((ImGearPage) previewpage).DIB.GetRaster(y);
                ImGearArrayRef sourceRaster = ((ImGearPage) this.page).DIB.GetRaster((int) (y * rowScale));
                byte[] previewPixels = previewRaster.Content as byte[];
                byte[] sourcePixels = sourceRaster.Content as byte[];
                int previewOffset = previewRaster.Offset;
                int sourceOffset = sourceRaster.Offset;
                int sourceY = (int) (y * rowScale);
                for (int x = 0; x < width; x++)
                {
                    light[0] = light[1] = light[2] = 0.0;
                    int sourceX = (int) (x * columnScale);
                    int index = 0;
                    while (index < this.spotlights.Length)
                    {
                        double[] contribution = this.spotlights[index].SampleColor(sourceX, sourceY);
                        for (int channel = 0; channel < 3; channel++)
                        {
                            light[channel] += contribution[channel];
                        }
                        index++;
                    }
                    // Both rasters are addressed at three bytes per pixel.
                    int sourcePixel = sourceOffset + (((int) (x * columnScale)) * 3);
                    int previewPixel = previewOffset + (x * 3);
                    for (int k = 0; k < 3; k++)
                    {
                        double intensity = this.ambient + light[k];
                        // At an intensity of 1 or more the value is (s + 128) × i − 128, so s =
                        // 100 at i = 1.5 gives 214. Below 1 the sample is simply scaled, so s =
                        // 100 at i = 0.5 gives 50. Both rules return s at i = 1, and the result is
                        // then clamped to 0..255.
                        double value = ((sourcePixels[sourcePixel + k] + 0x80) * intensity) - 128.0;
                        if (intensity < 1.0)
                        {
                            value = sourcePixels[k + sourcePixel] * intensity;
                        }
                        if (value > 255.0)
                        {
                            value = 255.0;
                        }
                        if (value < 0.0)
                        {
                            value = 0.0;
                        }
                        previewPixels[previewPixel + k] = (byte) value;
                    }
                }
            }
        }
    }
}
