/*
 * Bilinear interpolation options with a Sharpness that defaults to 0.75 and is stored without
 * range checks.
 */
namespace ImageGear.Processing
{
    public class ImGearBilinearInterpolationOptions : ImGearInterpolationOptions
    {
        private double sharpness = 0.75;

        public ImGearBilinearInterpolationOptions() : base(ImGearInterpolations.BILINEAR)
        {
        }

        public double Sharpness
        {
            get
            {
                return this.sharpness;
            }
            set
            {
                this.sharpness = value;
            }
        }
    }
}
