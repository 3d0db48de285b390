/*
 * Halftone reduction shapes; SQUARES is the only member.
 */
namespace ImageGear.Processing;

public enum ImGearHalftoneReductionModes
{
	SQUARES
}
