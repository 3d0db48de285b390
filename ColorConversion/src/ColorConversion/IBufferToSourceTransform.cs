/*
 * Converts a colour triplet to CMYK through a destination object that the caller supplies.
 */
using App.Metadata;
using ImageGear.Core;

namespace ColorConversion;

internal interface IBufferToSourceTransform
{
	void Transform(ColorTriplet source, CmykColor destination);
}
