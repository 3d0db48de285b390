/*
 * Orders ImGearDoublePoint values for non-generic sorting: by X first, then by Y to break ties, so
 * (1, 9) sorts before (2, 0) and (2, 0) before (2, 3).
 */
using System;
using System.Collections.Generic;
using ImageGear.Core;

namespace ImageGear.ART.Windows.Controls
{
	// Compares double points by X, then by Y.
	internal class ImGearDoublePointComparer : System.Collections.IComparer
	{
		int System.Collections.IComparer.Compare(Object x, Object y)
		{
			ImGearDoublePoint p1 = (ImGearDoublePoint)x;
			ImGearDoublePoint p2 = (ImGearDoublePoint)y;
			if (p1.X < p2.X)
			{
				return -1;
			}
			if (p1.X > p2.X)
			{
				return 1;
			}
			if (p1.Y < p2.Y)
			{
				return -1;
			}
			if (p1.Y > p2.Y)
			{
				return 1;
			}
			return 0;
		}
	}
}
