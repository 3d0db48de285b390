/*
 * Bit flags for copying PDF elements, values 1 and 2, with no zero member.
 */
namespace ImageGear.Formats.PDF
{
	public enum ImGearPDEElementCopyFlags
	{
		FOR_CLIP = 1,
		CLIPPING = 2,
	}
}
