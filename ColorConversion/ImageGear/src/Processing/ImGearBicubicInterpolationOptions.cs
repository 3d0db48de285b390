/*
 * Bicubic interpolation options with a user-settable Sharpness that defaults to 1.35, plus the
 * internal values W0 and W1.
 */
namespace ImageGear.Processing
{
    public class ImGearBicubicInterpolationOptions : ImGearInterpolationOptions
    {
        private double sharpness = 1.35;
        /// <summary>
        /// W0 and W1 start at 0, have no range rule, and can be set only by code in this assembly.
        /// </summary>
        private double w0;
        private double w1;

        public ImGearBicubicInterpolationOptions() : base(ImGearInterpolations.BICUBIC)
        {
        }

        public double Sharpness
        {
            get
            {
                return this.sharpness;
            }
            // The setter stores any value without a range check.
            set
            {
                this.sharpness = value;
            }
        }

        internal double W0
        {
            get
            {
                return this.w0;
            }
            set
            {
                this.w0 = value;
            }
        }

        internal double W1
        {
            get
            {
                return this.w1;
            }
            set
            {
                this.w1 = value;
            }
        }
    }
}
