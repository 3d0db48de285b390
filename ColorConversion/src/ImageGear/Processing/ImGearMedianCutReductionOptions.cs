namespace ImageGear.Processing {

using ImageGear.Core;

/// <summary>
/// Median cut options.
/// </summary>
/// <remarks>
/// This class is used in the <see cref="ImGearImageProcessObject.ReduceColors"/> method
/// when valid \a colorReductionMethod parameter (<see cref="Processing.ImGearColorReductionMethods.IG_REDUCTION_METHOD_MEDIAN_CUT"/>)
/// is used.
/// </remarks>
/// <seealso cref="ImGearImageProcessObject.ReduceColors"/>
/// <seealso cref="ImGearColorReductionMethods"/>
public class ImGearMedianCutReductionOptions {

  /// <summary>
  /// Instantiates a new ImGearMedianCutReductionOptions.
  /// </summary>
  public ImGearMedianCutReductionOptions() : base() {
  }

  /// <summary>
  /// Number of colors in palette.
  /// </summary>
  /// <remarks>
  /// The default value is 256.
  /// </remarks>
  public int MaxColors = 256;

  /// <summary>
  /// Indicates if fast remap must be used.
  /// </summary>
  public bool FastRemap;
}
}
