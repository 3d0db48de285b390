/*
 * Interpolation options fixed to AVERAGE, with no settings of their own.
 */
namespace ImageGear.Processing
{
    public class ImGearAverageInterpolationOptions : ImGearInterpolationOptions
    {
        public ImGearAverageInterpolationOptions() : base(ImGearInterpolations.AVERAGE)
        {
        }
    }
}
