/*
 * Light-source identifiers. The numbers jump at FineWeather, StandardA and Other, so each value is
 * a fixed code rather than a position in the list.
 */
namespace ImageGear.Processing;

public enum ImGearIlluminant
{
	Unknown,
	Daylight,
	Fluorescent,
	Tungsten,
	Flash,
	FineWeather = 9,
	CloudyWeather,
	Shade,
	DaylightFluorescent,
	DayWhiteFluorescent,
	CoolWhiteFluorescent,
	WhiteFluorescent,
	StandardA = 17,
	StandardB,
	StandardC,
	D55,
	D65,
	D75,
	D50,
	ISOStudioTungsten,
	Other = 255
}
