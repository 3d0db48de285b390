namespace ImageGear.Processing
{
    /// <summary>
    /// Scale options.
    /// </summary>
    /// <remarks>
    /// This class is used in the \ImageGearProgMethNetMtdHead{ReduceColors} method
    /// when valid \a colorReductionMethod parameter (<see cref="ImageGear.Processing.FastReduceComponents"/>)
    /// is used.
    /// </remarks>
    /// <seealso cref="ImageGear.Processing.ImGearImageProcessObject.ReduceColors"/>
    /// <seealso cref="ImageGear.Processing.ImGearColorReductionMethods"/>
    /// <seealso cref="ImageGear.Processing.ImGearFastColorReductionModes"/>
    public class ImGearScaleReductionOptions
    {
        /// <summary>
        /// Indicates if scaled pixels must be used.
        /// </summary>
        /// <remarks> This property is used only when \a Mode (<see cref="ImGearToneMappingOptions.Mode"/>) is set to
        /// <see cref="ImageGear.Processing.ImGearFastColorReductionModes.IG_REDUCTION_MODE_GRAYSCALE"/>.
        /// </remarks>
        public bool DontScalePixels = false;
    }
}
