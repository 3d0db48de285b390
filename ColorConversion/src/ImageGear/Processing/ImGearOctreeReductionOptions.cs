namespace ImageGear.Processing {

using ImageGear.Core;

/// <summary>
/// Octree options.
/// </summary>
/// <remarks>
/// This class is used in the <see cref="ImGearImageProcessObject.ReduceColors"/> method
/// when valid \a colorReductionMethod parameter (<see cref="Processing.ImGearColorReductionMethods.IG_REDUCTION_METHOD_OCTREE"/>)
/// is used.
/// </remarks>
/// <seealso cref="ImGearImageProcessObject.ReduceColors"/>
/// <seealso cref="ImGearColorReductionMethods"/>
public class ImGearOctreeReductionOptions {

  /// <summary>
  /// Number of colors in the palette.
  /// </summary>
  /// <remarks>
  /// In order to use this value, <see cref="ImGearColorReductionOptions.FixedPalette"/> must be false.
  /// The default value is 256.
  /// </remarks>
  public int MaxColors  = 256;

  /// <summary>
  /// Indicates if error diffusion must be used.
  /// </summary>
  public bool ErrorDiffusion = true;

  /// <summary>
  /// RGB color quad array that contains a predefined palette.
  /// </summary>
  /// <remarks> In order to use this palette, <see cref="ImGearColorReductionOptions.FixedPalette"/> must be true.
  /// </remarks>
  public ImGearRGBQuad[] Palette;

  /// <summary>
  /// Indicates if fast remap must be used.
  /// </summary>
  public bool FastRemap;

  // -----------------------------------------------------------------------
  /// <summary>
  /// Instantiates a new ImGearOctreeReductionOptions.
  /// </summary>
  public ImGearOctreeReductionOptions() : base() {
  }

  // -----------------------------------------------------------------------
  /// <summary>
  /// Number of colors in palette accumulated before new color quantization.
  /// </summary>
  /// <remarks>
  /// In order to use this value, <see cref="ImGearColorReductionOptions.FixedPalette"/> must be false.
  /// </remarks>
  public int PaletteSize = 256;

}
}
