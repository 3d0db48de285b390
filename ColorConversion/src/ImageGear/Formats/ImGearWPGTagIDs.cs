/*
 * Holds the fixed numeric tag ID for WPG format metadata.
 */
namespace ImageGear.Formats;

public enum ImGearWPGTagIDs
{
	FORMAT = 0x0027
}
