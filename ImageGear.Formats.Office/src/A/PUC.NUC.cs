/*
 * A quadratic Bézier step with one control point. It writes the control point and the end point
 * after the command prefix, and moves or transforms the control point along with the inherited
 * start, end and bounds.
 */
using System;
using System.Windows;
using System.Windows.Media;
using A;

namespace A
{
	internal partial class PUC
	{
		private class QuadraticCurveCommand : CurveCommand
		{
			private double controlX;

			private double controlY;

			public QuadraticCurveCommand(double startX, double startY, double controlX, double controlY, double endX, double endY, bool relative)
				: base(relative ? JZC.B(17860) : JZC.B(17857), startX, startY, endX, endY, new QuadraticBezierSegment(new Point(controlX, controlY), new Point(endX, endY), true))
			{
				this.controlX = controlX;
				this.controlY = controlY;
			}

			/// <summary>
			/// Output has the form prefix, "cx,cy", a space, then "ex,ey"; a control point of (1,2)
			/// and an end of (3,4) give the prefix followed by "1,2 3,4".
			/// </summary>
			public override string ToString()
			{
				string text = Command;
				text += Convert.ToString(controlX, System.Globalization.CultureInfo.InvariantCulture);
				text += ',';
				text += Convert.ToString(controlY, System.Globalization.CultureInfo.InvariantCulture);
				text += ' ';
				text += Convert.ToString(EndX, System.Globalization.CultureInfo.InvariantCulture);
				text += ',';
				text += Convert.ToString(EndY, System.Globalization.CultureInfo.InvariantCulture);
				return text;
			}

			public override void Offset(double dx, double dy)
			{
				base.Offset(dx, dy);
				controlX += dx;
				controlY += dy;
			}

			/// <summary>
			/// Returns true only if the start, the end and the control point were all mapped. When
			/// the base fails, the control point is left untouched.
			/// </summary>
			public override bool ApplyTransform(Transform transform)
			{
				if (!base.ApplyTransform(transform))
				{
					return false;
				}
				Point point;
				if (transform.TryTransform(new Point(controlX, controlY), out point))
				{
					controlX = point.X;
					controlY = point.Y;
					return true;
				}
				return false;
			}
		}
	}
}
