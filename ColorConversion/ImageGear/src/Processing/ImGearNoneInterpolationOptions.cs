/*
 * Interpolation options fixed to NONE, using the base colour mode FL.A.
 */
namespace ImageGear.Processing
{
    public class ImGearNoneInterpolationOptions : ImGearInterpolationOptions
    {
        public ImGearNoneInterpolationOptions() : base(ImGearInterpolations.NONE)
        {
        }
    }
}
