/*
 * Chooses how colour is reduced to two levels: grayscale, average or weighted.
 */
namespace ImageGear.Processing;

public enum ImGearBitonalReductionModes
{
	GRAYSCALE,
	AVERAGE,
	WEIGHTED
}
