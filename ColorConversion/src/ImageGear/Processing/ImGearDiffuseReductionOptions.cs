namespace ImageGear.Processing {

using ImageGear.Core;

/// <summary>
/// Diffuse reduction options.
/// </summary>
/// <remarks>
/// This class is used in the <see cref="ImGearImageProcessObject.ReduceColors"/> method
/// when valid \a colorReductionMethod parameter (<see cref="Processing.ImGearColorReductionMethods.IG_REDUCTION_METHOD_DIFFUSE"/>)
/// is used.
/// </remarks>
/// <seealso cref="ImGearImageProcessObject.ReduceColors"/>
/// <seealso cref="ImGearColorReductionMethods"/>
public class ImGearDiffuseReductionOptions {

  /// <summary>
  /// Instantiates a new ImGearDiffuseReductionOptions.
  /// </summary>
  public ImGearDiffuseReductionOptions() : base() {
  }

  /// <summary>
  /// Palette used in reduction.
  /// </summary>
  /// <remarks>
  /// This property is used when \a Full (<see cref="ImGearColorReductionOptions.FullRemap"/>) is true or
  ///  \a FixedPalette (<see cref="ImGearColorReductionOptions.FixedPalette"/>) is true.
  /// </remarks>
  public ImGearRGBQuad[] Palette;

  /// <summary>
  /// Middle point of reducion.
  /// </summary>
  /// <remarks>
  /// The default value is 128.
  /// </remarks>
  public int Threshold = 128;
}
}
