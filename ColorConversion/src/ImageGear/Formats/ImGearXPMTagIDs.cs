/*
 * Holds the fixed numeric tag ID for XPM format metadata.
 */
namespace ImageGear.Formats;

public enum ImGearXPMTagIDs
{
	FORMAT = 0x002C
}
