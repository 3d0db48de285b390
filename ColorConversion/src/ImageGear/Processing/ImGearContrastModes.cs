/*
 * Contrast targets. COLOR shares PALETTE's value, so a switch statement cannot list both as case
 * labels.
 */
namespace ImageGear.Processing;

public enum ImGearContrastModes
{
	PALETTE,
	PIXEL,
	AUTO,
	COLOR = PALETTE
}
