/*
 * Per-node record holding a start node, a length, a key and two length deltas.
 */
namespace ImageGear.Processing;

internal struct mlink
{
	public int Node;

	public int StartNode;

	public int Length;

	public int Key;

	public int DeltaLength;

	public int NextDeltaLength;
}
