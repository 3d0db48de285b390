/*
 * Edge map operators, including directional kernels, numbered implicitly from zero.
 */
namespace ImageGear.Processing;

public enum ImGearEdgeMapMethods
{
	PREWITT,
	ROBERTS,
	SOBEL,
	LAPLACIAN,
	HORIZONTAL,
	VERTICAL,
	DIAG_POS_45,
	DIAG_NEG_45,
	LOG
}
