/*
 * A weighted link between two node numbers; next refers on to another entry.
 */
using ImageGear.Core;

namespace ImageGear.Processing;

internal struct dlink
{
	public int FromNode;

	public int ToNode;

	public int Weight;

	public int next;
}
