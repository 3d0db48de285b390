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
