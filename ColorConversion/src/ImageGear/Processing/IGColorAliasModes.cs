/*
 * Chooses whether colour aliasing is off or interpolated.
 */
namespace ImageGear.Processing;

internal enum IGColorAliasModes
{
	NONE,
	INTERPOLATE
}
