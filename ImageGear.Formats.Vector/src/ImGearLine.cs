/*
 * Shared geometry for straight path segments. Each subclass supplies its end point R; the start is
 * the previous segment's (KB) end point, or the origin when there is none. S is the start-to-end
 * heading in degrees, T the reverse heading, and U the length.
 */
using System;
using SharpVectors.Dom.Svg;

namespace A
{
	/// <summary>
	/// Base class of straight line path segments.
	/// </summary>
	internal abstract class ImGearLine : EDD
	{
		protected ImGearLine(VJD type) : base(type)
		{
		}

		public abstract override SvgPointF R
		{
			get;
		}

		private SvgPointF GetPreviousPoint()
		{
			EDD previous = KB;
			
			if (previous == null)
			{
				return new SvgPointF(0.0f, 0.0f);
			}

			return previous.R;
		}

		#region Overrides

		public override double S
		{
			get 
			{
				SvgPointF previousPoint = GetPreviousPoint();

				SvgPointF endPoint        = R;
				double    deltaX          = endPoint.X - previousPoint.X;
				double    deltaY          = endPoint.Y - previousPoint.Y;
				double    startHeadingDeg = Math.Atan2(deltaY, deltaX) * 180 / Math.PI;

				// Atan2 yields -180 to 180 from the +X axis; adding 270 keeps the value positive,
				// e.g. (0,0) to (0,5) gives 90+270=360, so 0, and (0,0) to (5,0) gives 270.
				startHeadingDeg += 270;
				startHeadingDeg %= 360;

				return startHeadingDeg; 
			}
		}

		public override double T
		{
			get 
			{
				double endHeadingDeg = S;
				// For example, a heading of 270 gives 450 % 360 = 90.
				endHeadingDeg += 180;
				endHeadingDeg %= 360;

				return endHeadingDeg; 
			}
		}

		public override double U
		{
			get 
			{
				SvgPointF previousPoint = GetPreviousPoint();

				SvgPointF endPoint = R;

				double deltaX = endPoint.X - previousPoint.X;
				double deltaY = endPoint.Y - previousPoint.Y;

				// For example, (0,0) to (3,4) gives 5.
				return Math.Sqrt((deltaX * deltaX) + (deltaY * deltaY)); 
			}
		}
        #endregion
    }
}
