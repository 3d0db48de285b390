/*
 * Converts a CMYK colour into a colour triplet that the caller supplies.
 */
using App.Metadata;
using ImageGear.Core;

namespace ColorConversion;

internal interface ISourceToTargetTransform
{
	void Transform(CmykColor source, ColorTriplet destination);
}
