/*
 * Keeps a growable list of device points in which every point stored through Add or the indexer
 * setter first passes through the interaction limiter's Evaluate. Add and the setter store the
 * limiter's result. RemoveLast and Truncate shrink the list by copying into a new, shorter array.
 * ToImGearArray hands the points on as ImGearPoint values.
 */
using System.Drawing;
using ImageGear.Core;

namespace ImageGear.ART.Forms.Processors.Helpers
{
	internal class PointArray
	{
		#region Private data members

		private InteractionAreaLimiter interactionLimiter;
		Point[] points;

		#endregion

		#region Constructors

		internal PointArray(InteractionAreaLimiter interactionLimiter, int arrayCapacity)
		{
			this.interactionLimiter = interactionLimiter;
			// The array starts with arrayCapacity default points, so Length equals arrayCapacity
			// before any Add; capacity 2 gives two (0,0) entries, and the first Add becomes index
			// 2.
			points = new Point[arrayCapacity];
		}

		#endregion	// Constructors.

		#region Public methods
		internal virtual void Add( Point point)
		{
			// Each Add copies into an array one element longer.
			Point[] tempPoints = new Point[points.Length + 1];
			for (int i = 0; i < points.Length; i++)
				tempPoints[i] = points[i];
			point = interactionLimiter.Evaluate( point );
			tempPoints[points.Length] = point;
			points = tempPoints;
		}

		internal virtual void RemoveLast()
		{
			// At least one point is always kept.
			if(points.Length > 1)
			{
				Point[] tempPoints = new Point[points.Length - 1];
				for (int i = 0; i < tempPoints.Length; i++)
					tempPoints[i] = points[i];
				points = tempPoints;
			}
		}

		internal virtual void Truncate(int lastPoint)
		{
			if (points.Length > 1)
			{
				// Keeps indices 0 through lastPoint, so lastPoint must be below Length.
				Point[] tempPoints = new Point[lastPoint + 1];
				for (int i = 0; i < tempPoints.Length; i++)
					tempPoints[i] = points[i];
				points = tempPoints;
			}
		}

		internal ImGearPoint[] ToImGearArray()
		{
			ImGearPoint[] imGearArray = new ImGearPoint[points.Length];
			int i = 0;
			foreach(Point point in points)
			{
				imGearArray[i++] = new ImGearPoint(point.X, point.Y);
			}
			return imGearArray;
		}
		#endregion	// Public methods.
		
		#region Public properties
		internal virtual int Length
		{
			get { return points.Length; }
		}

		internal virtual Point this[int index]
		{
			get { return points[index]; }
			set
			{
				points[index] = interactionLimiter.Evaluate(value);
			}
		}
		#endregion	// Public properties.

	}
}
