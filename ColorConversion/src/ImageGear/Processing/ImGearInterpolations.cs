/*
 * Interpolation choices. NO_INTERPOLATION shares NONE's zero value, so the two compare equal.
 */
namespace ImageGear.Processing;

public enum ImGearInterpolations
{
	NONE,
	AVERAGE,
	BILINEAR,
	NEAREST_NEIGHBOR,
	GRAYSCALE,
	PRESERVE_WHITE,
	PRESERVE_BLACK,
	BICUBIC,
	NO_INTERPOLATION = NONE
}
