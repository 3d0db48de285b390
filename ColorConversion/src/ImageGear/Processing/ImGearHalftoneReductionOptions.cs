namespace ImageGear.Processing {

using ImageGear.Core;

/// <summary>
/// Halftone dither options.
/// </summary>
/// <remarks>
/// This class is used in the <see cref="ImGearImageProcessObject.ReduceColors"/> method
/// when valid \a colorReductionMethod parameter (<see cref="Processing.ImGearColorReductionMethods.IG_REDUCTION_METHOD_HALFTONE"/>)
/// is used.
/// </remarks>
/// <seealso cref="ImGearImageProcessObject.ReduceColors"/>
/// <seealso cref="ImGearColorReductionMethods"/>
public class ImGearHalftoneReductionOptions {

  /// <summary>
  /// Instantiates a new ImGearHalftoneReductionOptions.
  /// </summary>
  public ImGearHalftoneReductionOptions() : base() {
  }

  /// <summary>
  /// Halftone reduction modes.
  /// </summary>
  public ImGearHalftoneReductionModes Mode;
}
}
