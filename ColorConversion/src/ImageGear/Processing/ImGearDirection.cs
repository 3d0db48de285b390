/*
 * Eight compass directions. Values are implicit from zero, so reordering them changes their
 * numbers.
 */
namespace ImageGear.Processing;

public enum ImGearDirection
{
	North,
	West,
	South,
	East,
	NorthWest,
	SouthWest,
	SouthEast,
	NorthEast
}
