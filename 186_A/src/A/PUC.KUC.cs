using System;

namespace A
{
	internal partial class PUC
	{
		private partial class LineCommand : PathCommand
		{
			/// <summary>
			/// For a straight line the endpoints' box is exact.
			/// </summary>
			public override double MinX => Math.Min(StartX, EndX);

			public override double MinY => Math.Min(StartY, EndY);

			public override double MaxX => Math.Max(StartX, EndX);

			public override double MaxY => Math.Max(StartY, EndY);
		}
	}
}
