/*
 * Chooses which channel groups an operation covers, either singly or in combination.
 */
namespace ImageGear.Processing;

public enum ImGearChannelGroups
{
	COLOR,
	ALPHA,
	EXTRA,
	COLOR_ALPHA,
	ALPHA_EXTRA,
	ALL
}
