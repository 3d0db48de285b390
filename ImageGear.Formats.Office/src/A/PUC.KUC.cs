using System;

namespace A
{
	internal partial class PUC
	{
		private partial class LineCommand : PathCommand
		{
			/// <summary>
			/// The line's two command letters are entries of the part's hidden string table whose
			/// offsets no file names (the move, curve, arc and close commands read theirs with
			/// JZC.B); the table's loader would set them. The table is not in the files, so the first
			/// line made stops at JZC's start, like every JZC.B look-up.
			/// </summary>
			private static readonly byte[] Table = JZC.A;

			private static readonly string AbsoluteCommand = null;

			private static readonly string RelativeCommand = null;

			public LineCommand(double startX, double startY, double endX, double endY, bool relative)
				: base(relative ? RelativeCommand : AbsoluteCommand, startX, startY, endX, endY)
			{
			}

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
