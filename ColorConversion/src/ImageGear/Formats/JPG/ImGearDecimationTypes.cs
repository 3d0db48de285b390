/*
 * JPEG decimation layouts, named by per-component factors. Values count implicitly from zero, so
 * reordering the members changes their numbers.
 */
namespace ImageGear.Formats.JPG;

public enum ImGearDecimationTypes
{
	Decim_1x1_1x1_1x1,
	Decim_2x1_1x1_1x1,
	Decim_1x2_1x1_1x1,
	Decim_2x2_1x1_1x1,
	Decim_2x2_2x1_2x1,
	Decim_4x2_1x1_1x1,
	Decim_2x4_1x1_1x1,
	Decim_4x1_1x1_1x1,
	Decim_1x4_1x1_1x1,
	Decim_4x1_2x1_2x1,
	Decim_1x4_1x2_1x2,
	Decim_4x4_2x2_2x2
}
