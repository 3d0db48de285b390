/*
 * White balance presets named after lighting conditions, numbered from zero.
 */
namespace ImageGear.Processing;

public enum ImGearWhiteBalancePreset
{
	Daylight,
	Cloudy,
	Shade,
	Tungsten,
	Fluorescent,
	Flash
}
