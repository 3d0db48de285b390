using System;
using System.Windows;
using A;

namespace A
{
	internal partial class PUC
	{
		private partial class CubicCurveCommand : CurveCommand
		{
			private double control1X;

			private double control1Y;

			private double control2X;

			private double control2Y;

			/// <summary>
			/// The curve's two command letters are entries of the part's hidden string table whose
			/// offsets no file names (the quadratic curve reads its own with JZC.B); the table's loader
			/// would set them. The table is not in the files, so the first curve made stops at JZC's
			/// start, like every JZC.B look-up.
			/// </summary>
			private static readonly byte[] Table = JZC.A;

			private static readonly string AbsoluteCommand = null;

			private static readonly string RelativeCommand = null;

			/// <summary>
			/// The WPF segment built here is used only to measure bounds, as for the quadratic curve.
			/// </summary>
			public CubicCurveCommand(double startX, double startY, double control1X, double control1Y, double control2X, double control2Y, double endX, double endY, bool relative)
				: base(relative ? RelativeCommand : AbsoluteCommand, startX, startY, endX, endY, new System.Windows.Media.BezierSegment(new Point(control1X, control1Y), new Point(control2X, control2Y), new Point(endX, endY), true))
			{
				this.control1X = control1X;
				this.control1Y = control1Y;
				this.control2X = control2X;
				this.control2Y = control2Y;
			}

			/// <summary>
			/// Output order is the first control, the second control, then the end, as cubic path
			/// syntax expects.
			/// </summary>
			public override string ToString()
			{
				string text = Command;
				text += Convert.ToString(control1X, System.Globalization.CultureInfo.InvariantCulture);
				text += ',';
				text += Convert.ToString(control1Y, System.Globalization.CultureInfo.InvariantCulture);
				text += ' ';
				text += Convert.ToString(control2X, System.Globalization.CultureInfo.InvariantCulture);
				text += ',';
				text += Convert.ToString(control2Y, System.Globalization.CultureInfo.InvariantCulture);
				text += ' ';
				text += Convert.ToString(EndX, System.Globalization.CultureInfo.InvariantCulture);
				text += ',';
				text += Convert.ToString(EndY, System.Globalization.CultureInfo.InvariantCulture);
				return text;
			}

			/// <summary>
			/// Control points move with the endpoints so the curve shape is kept.
			/// </summary>
			public override void Offset(double dx, double dy)
			{
				base.Offset(dx, dy);
				control1X += dx;
				control1Y += dy;
				control2X += dx;
				control2Y += dy;
			}

			/// <summary>
			/// Control points are transformed only after both endpoints succeed; a false return can
			/// leave some points already moved.
			/// </summary>
			public override bool ApplyTransform(System.Windows.Media.Transform transform)
			{
				if (!base.ApplyTransform(transform))
				{
					return false;
				}
				short transformed = 0;
				Point point;
				if (transform.TryTransform(new Point(control1X, control1Y), out point))
				{
					control1X = point.X;
					control1Y = point.Y;
					transformed = (short)(transformed + 1);
				}
				if (transform.TryTransform(new Point(control2X, control2Y), out point))
				{
					control2X = point.X;
					control2Y = point.Y;
					transformed = (short)(transformed + 1);
				}
				return transformed == 2;
			}
		}
	}
}
