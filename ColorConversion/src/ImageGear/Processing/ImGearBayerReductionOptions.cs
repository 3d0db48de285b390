namespace ImageGear.Processing {

using ImageGear.Core;

/// <summary>
/// Bayer dither options.
/// </summary>
/// <remarks>
/// This class is used in the <see cref="ImGearImageProcessObject.ReduceColors"/> method
/// when valid \a colorReductionMethod parameter (<see cref="Processing.ImGearColorReductionMethods.IG_REDUCTION_METHOD_BAYER"/>)
/// is used.
/// </remarks>
/// <seealso cref="ImGearImageProcessObject.ReduceColors"/>
/// <seealso cref="ImGearColorReductionMethods"/>
public class ImGearBayerReductionOptions {

  /// <summary>
  /// Instantiates a new ImGearBayerReductionOptions.
  /// </summary>
  public ImGearBayerReductionOptions() : base() {
  }

  /// <summary>
  /// RGB color quad array that contains a predefined palette.
  /// </summary>
  /// <remarks>
  /// In order to use this palette, \a FixedPalette (see <seealso cref="ImGearColorReductionOptions.FixedPalette"/>) must be true.
  /// </remarks>
  public ImGearRGBQuad[] Palette;
}
}
