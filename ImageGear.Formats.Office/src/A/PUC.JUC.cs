/*
 * A move step is a single point, so its bounds collapse onto the end point and the start point
 * plays no part in MinX to MaxY.
 */
using A;

namespace A
{
	internal partial class PUC
	{
		private class MoveCommand : PathCommand
		{
			public override double MinX => EndX;

			public override double MinY => EndY;

			public override double MaxX => EndX;

			public override double MaxY => EndY;

			public MoveCommand(double startX, double startY, double endX, double endY, bool relative)
				: base(relative ? JZC.B(17232) : JZC.B(6777), startX, startY, endX, endY)
			{
			}
		}
	}
}
