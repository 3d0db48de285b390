/*
 * Transforms one colour triplet into a second triplet that the caller supplies.
 */
using App.Metadata;
using ImageGear.Core;

namespace ColorConversion;

internal interface ISameBufferTransform
{
	void Transform(ColorTriplet source, ColorTriplet destination);
}
