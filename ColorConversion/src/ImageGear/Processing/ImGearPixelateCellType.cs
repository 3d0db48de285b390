/*
 * Shape of each pixelation cell: rectangle or circle.
 */
namespace ImageGear.Processing;

public enum ImGearPixelateCellType
{
	Rectangle,
	Circle
}
