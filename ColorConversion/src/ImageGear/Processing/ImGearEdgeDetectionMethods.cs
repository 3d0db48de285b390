/*
 * Edge detection algorithm choices, numbered implicitly from zero.
 */
namespace ImageGear.Processing;

public enum ImGearEdgeDetectionMethods
{
	MAXGRADIENT,
	ZEROXC_DERIV2ND,
	DIFF_RECURSIVE
}
