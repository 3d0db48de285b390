/*
 * Flags read through ImGearPDEFont.CreateNeedFlags, one per bit from bit 16 to bit 18.
 */
namespace ImageGear.Formats.PDF
{
	public enum ImGearPDEFontCreateNeedFlags
	{
		WIDTHS = 65536,
		TO_UNICODE = 131072,
		EMBED = 262144
	}
}
