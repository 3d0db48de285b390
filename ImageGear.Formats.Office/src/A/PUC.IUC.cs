/*
 * Abstract base for one segment of a vector path. It keeps the segment's start and end points and
 * a command prefix, and leaves the bounds to the abstract Min and Max properties. It writes itself
 * as the prefix followed by the end point. The subclasses shown override Offset, ApplyTransform,
 * Clone or ToString to carry their extra values along, and their overrides call the base first.
 */
using System;
using System.Windows;
using System.Windows.Media;

namespace A
{
	internal partial class PUC
	{
		private abstract class PathCommand
		{
			private double startX;

			private double startY;

			private double endX;

			private double endY;

			private string command;

			public abstract double MinX { get; }

			public abstract double MinY { get; }

			public abstract double MaxX { get; }

			public abstract double MaxY { get; }

			public double StartX
			{
				get
				{
					return startX;
				}
				private set
				{
					startX = value;
				}
			}

			public double StartY
			{
				get
				{
					return startY;
				}
				private set
				{
					startY = value;
				}
			}

			public double EndX
			{
				get
				{
					return endX;
				}
				private set
				{
					endX = value;
				}
			}

			public double EndY
			{
				get
				{
					return endY;
				}
				private set
				{
					endY = value;
				}
			}

			protected string Command
			{
				get
				{
					return command;
				}
				private set
				{
					command = value;
				}
			}

			protected PathCommand(string command, double startX, double startY, double endX, double endY)
			{
				Command = command;
				StartX = startX;
				StartY = startY;
				EndX = endX;
				EndY = endY;
			}

			/// <summary>
			/// Numbers use the invariant culture, so the decimal separator is a period whatever the
			/// machine's locale; an end of (10.5, 3) gives the prefix followed by "10.5,3".
			/// </summary>
			public override string ToString()
			{
				string text = Command;
				text += Convert.ToString(EndX, System.Globalization.CultureInfo.InvariantCulture);
				text += ',';
				text += Convert.ToString(EndY, System.Globalization.CultureInfo.InvariantCulture);
				return text;
			}

			/// <summary>
			/// MemberwiseClone makes a shallow copy, so a subclass that holds a reference-type
			/// field must give the copy its own instance in its override, as CurveCommand does for
			/// its bounds.
			/// </summary>
			public virtual PathCommand Clone()
			{
				return (PathCommand)MemberwiseClone();
			}

			public virtual void Offset(double dx, double dy)
			{
				StartX += dx;
				StartY += dy;
				EndX += dx;
				EndY += dy;
			}

			/// <summary>
			/// Returns true only when both the start and end points were mapped. A point the
			/// transform cannot map keeps its old value, so a false result can still leave the
			/// other point moved.
			/// </summary>
			public virtual bool ApplyTransform(Transform transform)
			{
				if (transform == null)
				{
					return false;
				}
				short transformed = 0;
				Point point;
				if (transform.TryTransform(new Point(StartX, StartY), out point))
				{
					StartX = point.X;
					StartY = point.Y;
					transformed = (short)(transformed + 1);
				}
				if (transform.TryTransform(new Point(EndX, EndY), out point))
				{
					EndX = point.X;
					EndY = point.Y;
					transformed = (short)(transformed + 1);
				}
				return transformed == 2;
			}
		}
	}
}
