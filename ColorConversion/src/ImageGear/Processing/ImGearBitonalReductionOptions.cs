namespace ImageGear.Processing {

using ImageGear.Core;

/// <summary>
/// Bitonal reduction options.
/// </summary>
/// <remarks>
/// This class is used in the <see cref="ImGearImageProcessObject.ReduceColors"/> method
/// when valid \a colorReductionMethod parameter (<see cref="Processing.ImGearColorReductionMethods.IG_REDUCTION_METHOD_BITONAL"/>)
/// is used.
/// </remarks>
/// <seealso cref="ImGearImageProcessObject.ReduceColors"/>
/// <seealso cref="ImGearColorReductionMethods"/>
public class ImGearBitonalReductionOptions {

  /// <summary>
  /// Instantiates a new ImGearBitonalReductionOptions.
  /// </summary>
  public ImGearBitonalReductionOptions() : base() {
  }

  /// <summary>
  /// Bitonal reduction modes.
  /// </summary>
  public ImGearBitonalReductionModes Mode;

  /// <summary>
  /// Middle point of reduction.
  /// </summary>
  /// <remarks>
  /// The default value is 128. This property is used only when <see cref="ImGearBitonalReductionOptions.Mode"/> is set to
  /// <see cref="Processing.ImGearBitonalReductionModes.IG_BITONAL_REDUCTION_MODE_FIXED"/>.
  /// </remarks>
  public int Threshold = 128;

  /// <summary>
  /// Integer specifies intensity of red color in final image.
  /// </summary>
  /// <remarks>
  /// This property is used only when <see cref="ImGearBitonalReductionOptions.Mode"/> is set to
  /// <see cref="Processing.ImGearBitonalReductionModes.IG_BITONAL_REDUCTION_MODE_GRAY"/>.
  /// </remarks>
  public int Weight1 = 255;

  /// <summary>
  /// Integer specifies intensity of green color in final image.
  /// </summary>
  /// <remarks>
  /// This property is used only when <see cref="ImGearBitonalReductionOptions.Mode"/> is set to
  /// <see cref="Processing.ImGearBitonalReductionModes.IG_BITONAL_REDUCTION_MODE_GRAY"/>.
  /// </remarks>
  public int Weight2 = 255;

  /// <summary>
  /// Integer specifies intensity of blue color in final image.
  /// </summary>
  /// <remarks>
  /// This property is used only when <see cref="ImGearBitonalReductionOptions.Mode"/> is set to
  /// <see cref="Processing.ImGearBitonalReductionModes.IG_BITONAL_REDUCTION_MODE_GRAY"/>.
  /// </remarks>
  public int Weight3 = 255;
}
}
