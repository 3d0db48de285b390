/*
 * Base for interpolation settings. Each instance records an interpolation type and a colour mode,
 * and a static table built once holds one shared default instance per type, which GetDefault
 * returns.
 */
namespace ImageGear.Processing
{
    using ImageGear.Core;
    using System;

    public class ImGearInterpolationOptions
    {
        internal ImGearInterpolations interpolationType;
        /// <summary>
        /// The table is indexed by the enum's integer value and filled in the static constructor.
        /// </summary>
        private static ImGearInterpolationOptions[] interpolationOptions;
        internal global::A.FL colorMode;
        private static ImGearInterpolationOptions interpolationOptions_COLOR;

        static ImGearInterpolationOptions()
        {
            // The table is sized from the enum's value count, but only eight slots are filled.
            // Each entry's position must equal its type's numeric value for GetDefault to return
            // the matching options.
            int length = Enum.GetValues(typeof(ImGearInterpolations)).Length;
            interpolationOptions = new ImGearInterpolationOptions[length];
            interpolationOptions[0] = new ImGearNoneInterpolationOptions();
            interpolationOptions[1] = new ImGearAverageInterpolationOptions();
            interpolationOptions[2] = new ImGearBilinearInterpolationOptions();
            interpolationOptions[3] = new ImGearNearestNeighborInterpolationOptions();
            interpolationOptions[4] = new ImGearGrayScaleInterpolationOptions(50);
            interpolationOptions[5] = new ImGearPreserveWhiteInterpolationOptions(50);
            interpolationOptions[6] = new ImGearPreserveBlackInterpolationOptions(50);
            interpolationOptions[7] = new ImGearBicubicInterpolationOptions();
            interpolationOptions_COLOR = new ImGearColorInterpolationOptions();
        }

        protected ImGearInterpolationOptions(ImGearInterpolations interpolationType)
        {
            this.interpolationType = interpolationType;
            // Public subclasses always get colour mode FL.A; only the internal constructor can
            // choose another.
            this.colorMode = global::A.FL.A;
        }

        internal ImGearInterpolationOptions(ImGearInterpolations interpolationType, global::A.FL colorMode)
        {
            this.interpolationType = interpolationType;
            this.colorMode = colorMode;
        }

        /// <summary>
        /// The interpolation type, as the resamplers read it.
        /// </summary>
        internal ImGearInterpolations yy
        {
            get { return interpolationType; }
        }

        /// <summary>
        /// The colour mode as an alias mode: B, the colour interpolation mode, interpolates.
        /// </summary>
        internal IGColorAliasModes yz
        {
            get { return colorMode == global::A.FL.B ? IGColorAliasModes.INTERPOLATE : IGColorAliasModes.NONE; }
        }

        public static ImGearInterpolationOptions GetDefault(ImGearInterpolations interpolationType)
        {
            // Values that are not enum members, such as a cast integer outside the enum, are
            // rejected before indexing.
            if (!Enum.IsDefined(typeof(ImGearInterpolations), interpolationType))
            {
                ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "interpolationType", (int)interpolationType);
            }
            // The shared instance itself is returned, so any change made through it is seen by
            // every later caller.
            return interpolationOptions[(int)interpolationType];
        }
    }
}
