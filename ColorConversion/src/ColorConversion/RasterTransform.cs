/*
 * Converts every row of a raster page into a new DIB and installs that DIB on the page.
 * Transform(page) asks the subclass for a destination DIB, runs the per-row pixel Transform from
 * the last row to the first, replaces the page's DIB, and then lets the subclass adjust the page
 * to match.
 */
namespace ColorConversion
{
    using ImageGear.Core;
    using ImageGear.Formats;
    using App.Metadata;

    internal abstract class RasterTransform 
    {
        public abstract void Transform(ImGearArrayRef sourceRaster, ImGearArrayRef destinationRaster, int pixelCount);
        protected abstract ImGearDIB CreateTransformedDIB(ImGearDIB sourceDIB);
        protected abstract void ConformTransformedPage(ImGearRasterPage transformedPage);

        public virtual void Transform(ImGearRasterPage page)
        {
            ImGearDIB image = page.DIB;
            ImGearDIB image2 = CreateTransformedDIB(image);

            // Run-length destinations are not written through GetRaster. Instead, each row is
            // transformed into one int buffer, created once and reused for every row, and then
            // stored as that row's runs.
            if (image2 is RunLengthDib)
            {
                RunLengthDib dOut = (RunLengthDib) image2;
                int[] rasterBuf = PixelStorage.b(image2.Width);
                ImGearArrayRef destinationRaster = new ImGearArrayRef(rasterBuf);
                // lineIndex counts from Height - 1 down to 0. The pixel count is the destination
                // width, so source rows must be at least that wide.
                for (int lineIndex = image2.Height; lineIndex-- != 0; )
                {
                    this.Transform(image.GetRaster(lineIndex), destinationRaster, image2.Width);
                    dOut.RowRuns[lineIndex] = PixelStorage.asv(rasterBuf);
                }
            }
            else
            {
                for (int lineIndex = image2.Height; lineIndex-- != 0; )
                {
                    this.Transform(image.GetRaster(lineIndex), image2.GetRaster(lineIndex), image2.Width);
                }
            }

            // ConformTransformedPage runs after the swap, so it sees the new DIB.
            page.InternalDIB = image2;
            this.ConformTransformedPage(page);
        }
    }
}
