/*
 * Colours that a colour filter array cell can hold, plus white.
 */
namespace ImageGear.Processing;

public enum ImGearCFAColor
{
	Red,
	Green,
	Blue,
	Cyan,
	Magenta,
	Yellow,
	White
}
