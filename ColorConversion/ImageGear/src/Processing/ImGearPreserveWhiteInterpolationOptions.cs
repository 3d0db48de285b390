/*
 * PRESERVE_WHITE options whose Threshold is clamped to 0-100 in the constructor, so 120 becomes
 * 100; later field writes are unchecked.
 */
namespace ImageGear.Processing
{
    using System;

    public class ImGearPreserveWhiteInterpolationOptions : ImGearInterpolationOptions
    {
        public int Threshold;

        public ImGearPreserveWhiteInterpolationOptions(int threshold) : base(ImGearInterpolations.PRESERVE_WHITE)
        {
            this.Threshold = Math.Max(0, Math.Min(100, threshold));
        }
    }
}
