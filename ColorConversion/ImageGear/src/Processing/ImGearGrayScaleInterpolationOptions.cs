/*
 * GRAYSCALE options whose Threshold is clamped to 0-100 when constructed, so 150 becomes 100;
 * later field writes are unchecked.
 */
namespace ImageGear.Processing
{
    using System;

    public class ImGearGrayScaleInterpolationOptions : ImGearInterpolationOptions
    {
        public int Threshold;

        public ImGearGrayScaleInterpolationOptions(int threshold) : base(ImGearInterpolations.GRAYSCALE)
        {
            this.Threshold = Math.Max(0, Math.Min(100, threshold));
        }
    }
}
