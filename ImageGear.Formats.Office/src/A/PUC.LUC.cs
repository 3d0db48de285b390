/*
 * Shared base for curved segments, whose extent is more than their end points. The constructor
 * measures the bounds once by putting the given WPF segment into a frozen PathGeometry. Later
 * offsets and transforms then update that cached box instead of measuring again.
 */
using System.Windows;
using System.Windows.Media;

namespace A
{
	internal partial class PUC
	{
		private abstract class CurveCommand : PathCommand
		{
			private NPD bounds;

			public override double MinX => bounds.F;

			public override double MinY => bounds.G;

			public override double MaxX => bounds.F + bounds.H;

			public override double MaxY => bounds.G + bounds.I;

			protected CurveCommand(string command, double startX, double startY, double endX, double endY, PathSegment segment)
				: base(command, startX, startY, endX, endY)
			{
				PathFigure pathFigure = new PathFigure();
				pathFigure.StartPoint = new Point(startX, startY);
				pathFigure.Segments.Add(segment);
				PathGeometry pathGeometry = new PathGeometry();
				pathGeometry.Figures.Add(pathFigure);
				pathGeometry.Freeze();
				Rect geometryBounds = pathGeometry.Bounds;
				bounds = new NPD(geometryBounds.X, geometryBounds.Y, geometryBounds.Width, geometryBounds.Height);
			}

			public override PathCommand Clone()
			{
				CurveCommand copy = (CurveCommand)base.Clone();
				// The box is rebuilt from its four values so that the copy holds a box of its own.
				copy.bounds = new NPD(bounds.F, bounds.G, bounds.H, bounds.I);
				return copy;
			}

			public override void Offset(double dx, double dy)
			{
				base.Offset(dx, dy);
				bounds.F += dx;
				bounds.G += dy;
			}

			public override bool ApplyTransform(Transform transform)
			{
				if (!base.ApplyTransform(transform))
				{
					return false;
				}
				// TransformBounds returns the axis-aligned box around the mapped rectangle, so
				// after a rotation the box can be larger than the curve's real extent. An empty
				// result keeps the old box.
				Rect rect = transform.TransformBounds(new Rect(bounds.F, bounds.G, bounds.H, bounds.I));
				if (!rect.IsEmpty)
				{
					bounds = new NPD(rect.X, rect.Y, rect.Width, rect.Height);
				}
				return true;
			}
		}
	}
}
