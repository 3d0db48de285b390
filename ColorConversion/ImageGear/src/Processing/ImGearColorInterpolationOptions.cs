/*
 * Options of type NONE whose colour mode is FL.B, which yz reports as INTERPOLATE.
 */
namespace ImageGear.Processing
{
    public class ImGearColorInterpolationOptions : ImGearInterpolationOptions
    {
        public ImGearColorInterpolationOptions() : base(ImGearInterpolations.NONE, global::A.FL.B)
        {
        }
    }
}
