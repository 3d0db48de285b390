/*
 * Nine alignments numbered 0 to 8 in left, right and center groups of top, middle and bottom, so
 * CenterJustifyMiddle is 7.
 */
namespace FXRTX50GLib
{
	public enum enumAlignment
	{
		ALIGN_LeftJustifyTop,
		ALIGN_LeftJustifyMiddle,
		ALIGN_LeftJustifyBottom,
		ALIGN_RightJustifyTop,
		ALIGN_RightJustifyMiddle,
		ALIGN_RightJustifyBottom,
		ALIGN_CenterJustifyTop,
		ALIGN_CenterJustifyMiddle,
		ALIGN_CenterJustifyBottom
	}
}
