/*
 * Groups a two-dimensional black-level pattern with horizontal and vertical delta arrays.
 */
namespace ImageGear.Processing;

internal struct ImGearBlackLevel
{
	public int[,] Pattern;

	public int[] DeltaH;

	public int[] DeltaV;
}
