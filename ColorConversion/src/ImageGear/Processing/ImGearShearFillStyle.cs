/*
 * Fill choices for shear operations: no change, a fill colour, or a repeated edge or raster.
 */
namespace ImageGear.Processing;

public enum ImGearShearFillStyle
{
	NoChange,
	FillColor,
	RepeatEdge,
	RepeatRaster
}
