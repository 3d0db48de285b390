namespace ImageGear.Processing
{
    /// <summary>
    /// Popularity options.
    /// </summary>
    /// <remarks>
    /// This class is used in the <see cref="ImageGear.Processing.ImGearImageProcessObject.ReduceColors"/> method
    /// when valid \a colorReductionMethod parameter (<see cref="IG_REDUCTION_METHOD_POPULARITY"/>)
    /// is used.
    /// </remarks>
    /// <seealso cref="ImageGear.Processing.ImGearImageProcessObject.ReduceColors"/>
    /// <seealso cref="ImageGear.Processing.ImGearColorReductionMethods"/>
    public class ImGearPopularityReductionOptions
    {
        /// <summary>
        /// Number of colors in palette.
        /// </summary>
        /// <remarks> The default value is 256. </remarks>
        public int MaxColors = 256;
    }
}
