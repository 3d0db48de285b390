namespace ImageGear.Processing;

/// <summary>
/// Members are listed alphabetically, so inserting a member in order shifts the values after it.
/// </summary>
public enum ImGearReductionMethods
{
	BAYER,
	BITONAL,
	DIFFUSE,
	HALFTONE,
	MEDIAN,
	OCTREE,
	POPULARITY,
	SCALE,
	// Named by 025 (scanner): the nearest colour of a fixed palette, without dithering. A new value at the
	// end; only uniqueness matters.
	FixedPalette = 100
}
