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
	SCALE
}
