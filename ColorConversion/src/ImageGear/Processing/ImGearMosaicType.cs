/*
 * Mosaic tiling geometries: cartesian, polar or spiderweb.
 */
namespace ImageGear.Processing;

public enum ImGearMosaicType
{
	Cartesian,
	Polar,
	Spiderweb
}
