/*
 * How a pixelation cell's colour is chosen: from statistics of its pixels, at random, or from a
 * given colour.
 */
namespace ImageGear.Processing;

public enum ImGearPixelateFillMethod
{
	Average,
	Minimum,
	Maximum,
	Center,
	Random,
	Color
}
