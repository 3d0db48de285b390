/*
 * Bit flags for PDF content; NOT_SET is zero, meaning no flag is set.
 */
namespace ImageGear.Formats.PDF
{
	public enum ImGearPDEContentFlags : uint
	{
		NOT_SET,
		SET_CACHE_DEVICE = 1,
		SET_CHAR_WIDTH = 2,
		FORM_MATRIX = 4
	}
}
