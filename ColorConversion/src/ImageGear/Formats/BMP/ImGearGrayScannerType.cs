/*
 * Gray scanner type codes, stored as 16-bit values, with one value defined.
 */
namespace ImageGear.Formats.BMP;

internal enum ImGearGrayScannerType : short
{
	OLD_VXR_12 = 1
}
