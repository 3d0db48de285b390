/*
 * Colour filter array tile layouts, numbered implicitly from zero in the order listed.
 */
namespace ImageGear.Processing;

internal enum ImGearCFAPattern
{
	BG_GR,
	GR_BG,
	GB_RG,
	RG_GB,
	GM_YC,
	GM_CY_MG_CY,
	CY_GM_CY_MG,
	CY_MG_YC_GM_CY_GM_YC_MG,
	YC_MG_CY_GM_YC_GM_CY_MG
}
