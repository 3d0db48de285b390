using ImageGear.Core;
using ImageGear.Processing;

namespace App.Imaging
{
    internal class ToneAdjuster
    {
        #region Private methods

        /// <summary>
        /// Stretches the start-to-end range to 0..255; for start 0.2 and end 0.6 the slope is 2.5
        /// and the offset -127.5. End equal to start divides by zero.
        /// </summary>
        private void DoRangeMiddle(ImGearRasterPage chan, double brightnessStart, double brightnessEnd)
        {
            var multiply = (double)255.0 / (brightnessEnd - brightnessStart);

            ImGearRasterProcessing.AdjustContrast(chan, 1.0/(brightnessEnd - brightnessStart), -brightnessStart * multiply, 1);
        }

        /// <summary>
        /// Turns chan into RGBA whose alpha comes from its own greyscale mapped through lut and
        /// then blurred, so later blends fade smoothly.
        /// </summary>
        private void DoRangeTransparent(ImGearRasterPage chan, byte[] lut, double radius)
        {
            ImGearRasterPage chan2 = (ImGearRasterPage)chan.Clone();
            ImGearRasterProcessing.ConvertColorSpace(chan2, new ImGearColorSpace(ImGearColorSpaceIDs.Grayscale));
            var chan2Cont = chan2.DIB.GetRaster(0).Content as byte[];

            var length = chan2Cont.Length;

            for (var i = 0;i < length; i++)
            {
                chan2Cont[i] = lut[chan2Cont[i]];
            }

            // The alpha channel must exist before channel 3 is written.
            ImGearRasterProcessing.ConvertColorSpace(chan, new ImGearColorSpace(ImGearColorSpaceIDs.RGBA));
            ImGearRasterProcessing.GaussianBlur(chan2, radius);

            ImGearRasterProcessing.UpdateChannelFrom(new ImGearChannelRef(chan, 3), new ImGearChannelRef(chan2, 0));
        }

        private byte[] GetLut(int threshold)
        {
            // Gives full opacity up to threshold and then falls linearly to 0 at 255. A threshold
            // of 255 divides by zero.
            double multiply = 255f / (255 - threshold);
            var lut = new byte[256];
            var length = lut.Length;

            for (var i = 0; i < length; i++)
            {
                if (i > threshold)
                {
                    lut[i] = (byte)((255 - i) * multiply);
                }
                else
                {
                    lut[i] = 255;
                }
            }

            return lut;
        }

        private byte[] GetLut2(int threshold)
        {
            // Ramps up from 0 to full opacity at threshold and stays full above. A threshold of 0
            // makes every entry 255.
            double multiply = 255f / threshold;
            var lut = new byte[256];
            var length = lut.Length;

            for (int i = 0; i < length; i++)
            {
                if (i < threshold)
                {
                    lut[i] = (byte)(i * multiply);
                }
                else
                {
                    lut[i] = 255;
                }
            }

            return lut;
        }

        #endregion

        #region Public Constructor

        /// <summary>
        /// Constructor of the ToneAdjuster class.
        /// </summary>
        /// <param name="page">The source image to be processed.</param>
        /// <param name="shadowStart">The starting brightness in the "shadow" region.</param>
        /// <param name="shadowEnd">The ending brightness in the "shadow" region.</param>
        /// <param name="shadowThreshold">The threshold of opacity in the "shadow" region.</param>
        /// <param name="highlightStart">The starting brightness in the "highlight" region.</param>
        /// <param name="highlightEnd">The ending brightness in the "highlight" region.</param>
        /// <param name="highlightThreshold">The threshold of opacity in the "highlight" region.</param>
        /// <param name="midtoneStart">The starting brightness in the "midtone" region.</param>
        /// <param name="midtoneEnd">The ending brightness in the "midtone" region.</param>
        /// <param name="radius">The radius of Blur.</param>
        public ToneAdjuster(ImGearRasterPage page, double shadowStart, double shadowEnd, double shadowThreshold,
            double highlightStart, double highlightEnd, double highlightThreshold,
            double midtoneStart, double midtoneEnd, double radius)
        {
            // Both copies are taken before page is changed, so every range starts from the
            // original.
            ImGearRasterPage srchan = (ImGearRasterPage)page.Clone();
            ImGearRasterPage hrchan = (ImGearRasterPage)page.Clone();

            DoRangeMiddle(page, midtoneStart, midtoneEnd);
            DoRangeMiddle(srchan, shadowStart, shadowEnd);
            DoRangeMiddle(hrchan, highlightStart, highlightEnd);
            // Thresholds are fractions; 0.5 becomes byte 127. A value above 1 wraps when cast.
            DoRangeTransparent(srchan, GetLut((byte)(255 * shadowThreshold)), radius);
            DoRangeTransparent(hrchan, GetLut2((byte)(255 * highlightThreshold)), radius);

            // Highlights are blended after shadows, so they win where the two masks overlap.
            ImGearRasterProcessing.BlendWithAlpha(page, 0 , 0, srchan);
            ImGearRasterProcessing.BlendWithAlpha(page, 0 , 0, hrchan);
        }

        #endregion
    }
}
