/*
 * A relative line segment: Y and Z are offsets added to the previous segment's end point, or to
 * the origin, to give R, so moving an earlier segment also moves this end point. Q builds the
 * segment text from P, dx, a separator and dy.
 */
using System.Text;
using SharpVectors.Dom.Svg;

namespace A
{
	/// <summary>
	/// A relative line-to path segment.
	/// </summary>
	internal sealed class ImGearLineTo : ImGearLine, AED, DDD
	{
		private double deltaX;
		private double deltaY;

		public ImGearLineTo(double dx, double dy) : base(VJD.E)
		{
			deltaX = dx;
			deltaY = dy;
		}

		public double Y
		{
			get { return deltaX; }
			set { deltaX = value; }
		}

		public double Z
		{
			get { return deltaY; }
			set { deltaY = value; }
		}

		#region Overrides

		public override SvgPointF R
		{
			get
			{
				EDD previous = KB;

				// For example, a previous end of (10,5) with offsets (2,-3) yields (12,2).
				SvgPointF previousPoint = (previous == null) ? (new SvgPointF(0, 0)) : previous.R;

				return new SvgPointF(previousPoint.X + Y, previousPoint.Y + Z);
			}
		}

		public override string Q
		{
			get
			{
				StringBuilder buffer = new StringBuilder();

				buffer.Append(P);
				buffer.Append(Y);
				buffer.Append(JZD.B(1271));
				buffer.Append(Z);

				return buffer.ToString();
			}
		}
		#endregion
	}
}
