/*
 * Path segment that moves horizontally by a stored distance from the previous segment's end point.
 */
namespace A
{
	using SharpVectors.Dom.Svg;
	using System.Diagnostics.CodeAnalysis;
	using System.Text;

	internal sealed class LMD : BFD, KMD, DDD
	{
		private double distance;

		public LMD(double distance) : base(VJD.M)
		{
			this.distance = distance;
		}

		//--- DDD --------------------------------------------------------------------

		public double Y
		{
			get { return this.distance; }
			set { this.distance = value; }
		}

		public override SvgPointF R
		{
			get
			{
				EDD previous = this.KB;
				SvgPointF start;
				if (previous == null) start = new SvgPointF(0f, 0f);
				else start = previous.R;

				// Example: a previous end of (10, 5) and a distance of 3 give (13, 5). With no
				// previous segment the start is the origin.
				return new SvgPointF(start.X + this.distance, start.Y);
			}
		}

		public override string Q
		{
			get
			{
				StringBuilder stringBuilder = new StringBuilder();
				stringBuilder.Append(P);
				stringBuilder.Append(this.Y);
				return stringBuilder.ToString();
			}
		}
	}
}
