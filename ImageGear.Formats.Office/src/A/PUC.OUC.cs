/*
 * An elliptical arc step that carries the radii, the x-axis rotation, and the large-arc and sweep
 * flags. It writes them in the order radii, rotation, flags, end point. Offset is inherited,
 * because a translation leaves the radii and the angle unchanged.
 */
using System;
using System.Windows;
using System.Windows.Media;
using A;

namespace A
{
	internal partial class PUC
	{
		private class ArcCommand : CurveCommand
		{
			private double radiusX;

			private double radiusY;

			private double rotationAngle;

			private bool isLargeArc;

			private bool sweep;

			/// <summary>
			/// A true sweep flag maps to clockwise in the WPF segment used for bounds.
			/// </summary>
			public ArcCommand(double startX, double startY, double radiusX, double radiusY, double rotationAngle, bool isLargeArc, bool sweep, double endX, double endY, bool relative)
				: base(relative ? JZC.B(17863) : JZC.B(12672), startX, startY, endX, endY, new ArcSegment(new Point(endX, endY), new Size(radiusX, radiusY), rotationAngle, isLargeArc, sweep ? SweepDirection.Clockwise : SweepDirection.Counterclockwise, true))
			{
				this.radiusX = radiusX;
				this.radiusY = radiusY;
				this.rotationAngle = rotationAngle;
				this.isLargeArc = isLargeArc;
				this.sweep = sweep;
			}

			/// <summary>
			/// Flags are written as the digits 1 or 0. Radii 5 and 3, rotation 30, large arc off,
			/// sweep on and an end of (10,0) give the prefix followed by "5,3 30 0,1 10,0".
			/// </summary>
			public override string ToString()
			{
				string text = Command;
				text += Convert.ToString(radiusX, System.Globalization.CultureInfo.InvariantCulture);
				text += ',';
				text += Convert.ToString(radiusY, System.Globalization.CultureInfo.InvariantCulture);
				text += ' ';
				text += Convert.ToString(rotationAngle, System.Globalization.CultureInfo.InvariantCulture);
				text += ' ';
				text += (isLargeArc ? '1' : '0');
				text += ',';
				text = text + (sweep ? '1' : '0');
				text += ' ';
				text += Convert.ToString(EndX, System.Globalization.CultureInfo.InvariantCulture);
				text += ',';
				text += Convert.ToString(EndY, System.Globalization.CultureInfo.InvariantCulture);
				return text;
			}

			/// <summary>
			/// Only a RotateTransform or a ScaleTransform changes the arc's own values: the angle
			/// gains the rotation's angle, and the radii are multiplied by the scale factors. Any
			/// other transform type moves the points and the bounds but leaves the radii and the
			/// angle as they were.
			/// </summary>
			public override bool ApplyTransform(Transform transform)
			{
				if (!base.ApplyTransform(transform))
				{
					return false;
				}
				if (transform is RotateTransform)
				{
					rotationAngle += ((RotateTransform)transform).Angle;
				}
				else if (transform is ScaleTransform)
				{
					ScaleTransform scaleTransform = (ScaleTransform)transform;
					radiusX *= scaleTransform.ScaleX;
					radiusY *= scaleTransform.ScaleY;
				}
				return true;
			}
		}
	}
}
