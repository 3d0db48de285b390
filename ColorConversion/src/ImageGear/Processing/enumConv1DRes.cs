/*
 * Result kinds for a one-dimensional convolution: raw, edge-enhanced or edge map.
 */
using ImageGear.Core;

namespace ImageGear.Processing;

internal enum enumConv1DRes
{
	RAW,
	EDGE_ENHANCE,
	EDGE_MAP
}
