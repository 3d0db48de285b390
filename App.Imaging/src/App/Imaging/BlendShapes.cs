/*
 * Computes a per-pixel opacity for soft-edged shapes: 0 where a point lies inside the shape,
 * rising with distance outside it. SoftEdgeShape.Create picks a subclass from the ImageGear shape
 * type and builds a lookup table that maps a whole-pixel edge distance to opacity. Each subclass
 * supplies the inside test and the distance. GetOpacityValue asks the subclass for a distance and
 * indexes the table. The subdivided rounded rectangle overrides it to sample pixel coverage of the
 * corner arcs, and the binocular overrides it to delegate to one of two ellipses.
 */
using System;
using ImageGear.Core;

namespace App.Imaging
{
	//
	// Shape
	//
	//

	internal abstract class ShapeBase
	{
		public abstract bool IsPointInShape(double x, double y);
		public abstract double GetOpacityValue(double x, double y);
	}

	internal class SoftEdgeShape : ShapeBase
	{
		/// <summary>
		/// Holds the opacity for each whole-pixel distance. It stays null until a non-zero width is
		/// used, and while it is null GetOpacityValue gives a hard 0/1 edge.
		/// </summary>
		private double [] lut;
		private int lutSize;
		private int edgeWidth;
		private double smoothFactor;

		private IImGearShape shape;

		public IImGearShape Shape
		{
			get
			{
				return shape;
			}
		}

		public int EdgeWidth
		{
			get
			{
				return edgeWidth;
			}
			set
			{
				edgeWidth = value;
				// A zero width leaves the previous table in place, because InitLut returns early.
				InitLut(edgeWidth, smoothFactor);
			}
		}

		public double SmoothFactor
		{
			get
			{
				return smoothFactor;
			}
			set
			{
				smoothFactor = value;
				InitLut(edgeWidth, smoothFactor);
			}
		}

		public override bool IsPointInShape(double x, double y)
		{
			return false;
		}

		public virtual double DistanceFromEdgeSqr(double x, double y)
		{
			return 0.0;
		}

		public override double GetOpacityValue(double x, double y)
		{
			// The distance is truncated to a table index below, so a distance of 2.7 reads entry
			// 2; negative values read entry 0.
			double distance = DistanceFromEdgeSqr(x, y);

			if ( lut == null )
			{
				if ( IsPointInShape(x, y) )
				{
					return 0.0;
				}
				else
				{
					return 1.0;
				}
			}

			if ( distance < 0.0 )
			{
				distance = 0.0;
			}
        
			if (distance >= lutSize)
				return 1.0;

			return lut[(int) distance];
		}

		/// <summary>
		/// Fills entry i with (i / width) raised to smooth, so entry width is exactly 1 and the ten
		/// extra entries go above 1. Example: width 4 and smooth 2 give 14 entries, with entry 2 =
		/// 0.25, entry 4 = 1 and entry 13 = 10.5625.
		/// </summary>
		public virtual void InitLut (int width, double smooth)
		{
			// For a positive smooth, a zero width would make the scale infinite, so no table is
			// built.
			if ( width == 0 )
			{
				return;
			}

			lutSize = width + 10;
			lut = new double[lutSize];

			double scale = 1.0 / Math.Pow((double) width, smooth);

			for (int i = 0; i < lutSize; i++)
			{
				lut[i] = Math.Pow((double)i, smooth)*scale;
			}
		}

		/// <summary>
		/// Tests the shape against each supported type, and a later match overrides an earlier one.
		/// An unsupported shape gets no initialisation and null is returned. Rounded rectangles
		/// narrower than width 2 use the subdivided variant, which antialiases its corners without
		/// the table.
		/// </summary>
		public static SoftEdgeShape Create(IImGearShape shape, int width, double smooth)
		{
			SoftEdgeShape shapeBlend = null;

			if ( shape is ImGearEllipse )
			{
				shapeBlend = new EllipseShape(shape);
			}

			if ( shape is ImGearRectangle )
			{
				shapeBlend = new RectangleShape(shape);
			}

			if ( shape is IImGearRoundedRectangle )
			{
				if ( width < 2 )
				{
					shapeBlend = new SubdividedRoundedRectangleShape(shape);
				}
				else
				{
					shapeBlend = new RoundedRectangleShape(shape);
				}
			}

			if ( shape is IImGearBinocular )
			{
				shapeBlend = new BinocularShape(shape);
			}

			if ( shapeBlend != null )
			{
				// InitLut is called directly and the fields are assigned afterwards, which
				// bypasses the property setters and their second rebuild. For a binocular, the
				// override builds the tables of its two ellipses instead.
				shapeBlend.InitLut(width, smooth);

				shapeBlend.edgeWidth = width;
				shapeBlend.smoothFactor = smooth;
				shapeBlend.shape = shape;
			}

			return shapeBlend;
		}
	}

	// Rectangle
	internal class RectangleShape : SoftEdgeShape
	{
		private double rx;
		private double ry;
		private double cx;
		private double cy;
		private double left;
		private double top;
		private double right;
		private double bottom;

		public RectangleShape(IImGearShape shape)
		{
			ImGearRectangle r = (ImGearRectangle) shape;

			left = r.Left;
			right = r.Right;
			top = r.Top;
			bottom = r.Bottom;

			rx = (r.Right - r.Left) / 2;
			ry = (r.Bottom - r.Top) / 2;
			cx = (r.Right + r.Left)/ 2;
			cy = (r.Bottom + r.Top)/ 2;
		}

		public override bool IsPointInShape(double x, double y)
		{
			return x >= left && x <= right &&
				   y >= top && y <= bottom;
		}

		/// <summary>
		/// Returns the larger of the horizontal and vertical overshoot, giving square corners. Each
		/// side's test accepts the point only when its own overshoot is at least the other. Example
		/// with a box spanning 10..20 on both axes: (5,8) gives 5 from the left test, while (8,2)
		/// fails the left test and gives 8 from the top test.
		/// </summary>
		public override double DistanceFromEdgeSqr(double x, double y)
		{
			if (IsPointInShape(x, y))
			{
				return 0.0;
			}

			if (x <= left)
			{
				double t = left - x;
				if (y >= top - t && y <= bottom + t)
					return t;      // left
			}
			else if (x >= right)
			{
				double t = x - right;
				if (y >= top - t && y <= bottom + t)
					return t;      // right
			}
			if (y <= top)
			{
				double t = top - y;
				if (x >= left - t && x <= right + t)
					return t;      // top
			}
			else if (y >= bottom)
			{
				double t = y - bottom;
				if (x >= left - t && x < right + t)
					return t;      // bottom
			}

			return 0;
		}
	}

	// Rounded rectangle, used for edge widths of 2 and more
	internal class RoundedRectangleShape : SoftEdgeShape
    {    
		private double rx;
		private double ry;
		private double cx;
		private double cy;
		private double m_scale;
		private double left;
		private double top;
		private double right;
		private double bottom;
		private double radius;
		private double radius2;

		public RoundedRectangleShape(IImGearShape shape)
		{
			IImGearRoundedRectangle r = (IImGearRoundedRectangle) shape;

			left = r.LeftTop.X;
			right = r.RightBottom.X;
			top = r.LeftTop.Y;
			bottom = r.RightBottom.Y;
			radius = r.Radius;
			radius2 = radius*radius;

			rx = (right - left) / 2;
			ry = (bottom - top) / 2;
			cx = (right + left)/ 2;
			cy = (bottom + top)/ 2;
			m_scale = ry / rx;
		}

		/// <summary>
		/// Inside the bounding box, a point in a radius-sized corner square must also lie within
		/// the circle of that radius centred at the square's inner corner.
		/// </summary>
		public override bool IsPointInShape(double x, double y)
		{
			if (x >= left && x <= right && y >= top && y <= bottom)
			{
				if ( x< left + radius && y < top + radius)
				{
					double dx = x - left - radius;
					double dy = y - top - radius;

					return (dx*dx + dy*dy) <= (radius*radius);
				}
				else if (x > right - radius && y > bottom - radius)
				{
					double dx = x - right + radius;
					double dy = y - bottom + radius;

					return (dx*dx + dy*dy) <= (radius*radius);
				}
				else if (x < left + radius && y > bottom - radius)
				{
					double dx = x - left - radius;
					double dy = y - bottom + radius;

					return (dx*dx + dy*dy) <= (radius*radius);
				}
				else if ( x > right - radius && y < top + radius)
				{
					double dx = x - right + radius;
					double dy = y - top - radius;

					return (dx*dx + dy*dy) <= (radius*radius);
				}
				else
				{
					return true; //inside
				}
			}
			else
			{
				return false; //outside
			}
		}

		/// <summary>
		/// In a corner zone, the distance is the Euclidean distance to the corner circle's centre
		/// minus the radius; the zone tests also match points diagonally outside the box. Straight
		/// sides use the rectangle's larger-overshoot rule. Example: with left = top = 0 and radius
		/// 5, the point (1,1) has 32 &gt; 25, and sqrt(32) - 5 ≈ 0.66 reads entry 0.
		/// </summary>
		public override double DistanceFromEdgeSqr(double x, double y)
		{
			if (IsPointInShape(x, y))
			{
				return 0.0;
			}

			double dx, dy;

			if ( x< left + radius && y < top + radius)
			{
				dx = x - left - radius;
				dy = y - top - radius;

				return Math.Sqrt(dx*dx + dy*dy) - radius;
			}
			else if (x > right - radius && y > bottom - radius)
			{
				dx = x - right + radius;
				dy = y - bottom + radius;

				return Math.Sqrt(dx*dx + dy*dy) - radius;
			}
			else if (x < left + radius && y > bottom - radius)
			{
				dx = x - left - radius;
				dy = y - bottom + radius;

				return Math.Sqrt(dx*dx + dy*dy) - radius;
			}
			else if ( x > right - radius && y < top + radius)
			{
				dx = x - right + radius;
				dy = y - top - radius;

				return Math.Sqrt(dx*dx + dy*dy) - radius;
			}
			else
			{
				dx = cx - x;
				dy = cy - y;

				if (x <= left)
				{
					double t = left - x;
					if (y >= top - t && y <= bottom + t)
						return t;      // left
				}
				else if (x >= right)
				{
					double t = x - right;
					if (y >= top - t && y <= bottom + t)
						return t;      // right
				}
				if (y <= top)
				{
					double t = top - y;
					if (x >= left - t && x <= right + t)
						return t;      // top
				}
				else if (y >= bottom)
				{
					double t = y - bottom;
					if (x >= left - t && x < right + t)
						return t;      // bottom
				}
			}
			return 0;
		}
    }

	// Ellipse
	internal class EllipseShape : SoftEdgeShape
	{    
		double cx;
		double cy;
		double rx;
		double ry;
		double rx2;
		double ry2;

		public EllipseShape(IImGearShape shape)
		{
			ImGearEllipse e = (ImGearEllipse)shape;

            this.rx = (e.RightBottom.X - e.LeftTop.X) / 2;
            this.ry = (e.RightBottom.Y - e.LeftTop.Y) / 2;
            this.cx = (e.RightBottom.X + e.LeftTop.X) / 2;
            this.cy = (e.RightBottom.Y + e.LeftTop.Y) / 2;

            // A zero half-axis becomes 1, so the divisions by rx2, ry2 and rx stay finite.
            if (this.rx == 0) this.rx = 1;
            if (this.ry == 0) this.ry = 1;

			rx2 = rx * rx;
			ry2 = ry * ry;
		}

		public override bool IsPointInShape(double x, double y)
		{
            x -= this.cx; y -= this.cy;
            return x * x / rx2 +
                   y * y / ry2 <= 1;
		}

		/// <summary>
		/// Scales the x offset by ry/rx so the ellipse becomes a circle of radius ry. It then maps
		/// the unit direction back to the boundary point (sx, sy) on the ray from the centre
		/// through the point, and returns the plain distance to that boundary point. Example: with
		/// rx = ry = 10 centred at 0, the point (13,0) gives boundary (10,0) and distance 3.
		/// </summary>
		public override double DistanceFromEdgeSqr(double x, double y)
		{
			if (IsPointInShape(x, y))
			{
				return 0.0;
			}

			double dx = x;
			double dy = y;

            dx = (x - this.cx) * this.ry / this.rx;
            dy = y - this.cy;

			double length = Math.Sqrt(dx*dx + dy*dy);
			if (length == 0.0)
			{
				length = 1.0;
			}

			double sx = this.rx*dx/length;
			double sy = this.ry*dy/length;

            dx = x - this.cx;
            dy = y - this.cy;

            return Math.Sqrt((dx - sx) * (dx - sx) + (dy - sy) * (dy - sy));
		}
	}

	// Rounded rectangle for edge widths below 2, corners are subdivided
	internal class SubdividedRoundedRectangleShape : SoftEdgeShape
	{    
		double rx;
		double ry;
		double cx;
		double cy;
		double m_scale;
		double left;
		double top;
		double right;
		double bottom;
		double radius;
		double radius2;
		double radiusEllipse;

		public SubdividedRoundedRectangleShape(IImGearShape shape)
		{
			IImGearRoundedRectangle r = (IImGearRoundedRectangle) shape;

			left = r.LeftTop.X;
			right = r.RightBottom.X;
			top = r.LeftTop.Y;
			bottom = r.RightBottom.Y;
			// IsPointInShape uses a radius one smaller than the shape's, while GetCircle tests
			// against the full radius, so the one-pixel ring between them gets partial coverage.
			radius = r.Radius - 1;
			radiusEllipse = radius + 1;
			radius2 = radius*radius;

			rx = (right - left) / 2;
			ry = (bottom - top) / 2;
			cx = (right + left)/ 2;
			cy = (bottom + top)/ 2;
			m_scale = ry / rx;
		}

		/// <summary>
		/// Mirrors the offset into the positive quadrant, so the cell corner nearer the arc's
		/// centre comes first, then measures that one-pixel cell with five levels of subdivision.
		/// </summary>
		double GetCircle(double ddx,  double ddy)
		{
			ddx = Math.Abs(ddx);
			ddy = Math.Abs(ddy);

			return GetCircle(ddx, ddy, ddx + 1, ddy + 1, 5);
		}

		/// <summary>
		/// Returns the fraction of the box (x1,y1)-(x2,y2) that lies outside radiusEllipse from the
		/// origin. If both diagonal corners agree, the box counts as uniform. Otherwise it splits
		/// into four quarters, each weighted 1/4, down to depth 0, where only the first corner is
		/// sampled. Example: with radius 5, the cell (3,3)-(4,4) has corners at 4.24 and 5.66, so
		/// it subdivides.
		/// </summary>
		double GetCircle ( double x1, double y1, double x2, double y2, int depth)
		{
			double opac1, opac2;

			if ( Math.Sqrt(x1*x1 + y1*y1) < radiusEllipse)
			{
				opac1 = 0.0;
			}
			else 
			{
				opac1 = 1.0;
			}

			if ( depth <= 0 )
			{
				return opac1;
			}

			if ( Math.Sqrt(x2*x2 + y2*y2) < radiusEllipse)
			{
				opac2 = 0.0;
			}
			else 
			{
				opac2 = 1.0;
			}

			if ( opac1 == opac2 ) 
			{
				return opac1;
			}
			
			double mx = (x1 + x2)/2;
			double my = (y1 + y2)/2;

			double opac = 
				GetCircle(x1, y1, mx, my, depth-1)/4 +
				GetCircle(mx, my, x2, y2, depth-1)/4 +
				GetCircle(x1, my, mx, y2, depth-1)/4 +
				GetCircle(mx, y1, x2, my, depth-1)/4;

			return opac;
		}

		public override bool IsPointInShape(double x, double y)
		{
			if (x >= left && x <= right && y >= top && y <= bottom)
			{
				if ( x< left + radius && y < top + radius)
				{
					double dx = x - left - radius;
					double dy = y - top - radius;

					return (dx*dx + dy*dy) <= radius2;
				}
				else if (x > right - radius && y > bottom - radius)
				{
					double dx = x - right + radius;
					double dy = y - bottom + radius;

					return (dx*dx + dy*dy) <= radius2;
				}
				else if (x < left + radius && y > bottom - radius)
				{
					double dx = x - left - radius;
					double dy = y - bottom + radius;

					return (dx*dx + dy*dy) <= radius2;
				}
				else if ( x > right - radius && y < top + radius)
				{
					double dx = x - right + radius;
					double dy = y - top - radius;

					return (dx*dx + dy*dy) <= radius2;
				}
				else
				{
					return true; //inside
				}
			}
			else
			{
				return false; //outside
			}
		}

		/// <summary>
		/// Never reads the table. Inside gives 0, corner zones give sampled arc coverage, and other
		/// outside points along the straight sides give 1, so those sides stay hard-edged at any
		/// width.
		/// </summary>
		public override double GetOpacityValue(double x, double y)
		{
			if (IsPointInShape(x, y))
			{
				return 0.0;
			}

			if ( x< left + radius && y < top + radius)
			{	
				return GetCircle(x - left - radius, y - top - radius);
			}
			else if (x > right - radius && y > bottom - radius)
			{
				return GetCircle(x - right + radius, y - bottom + radius);
			}
			else if (x < left + radius && y > bottom - radius)
			{
				return GetCircle(x - left - radius, y - bottom + radius);
			}
			else if ( x > right - radius && y < top + radius)
			{
				return GetCircle(x - right + radius, y - top - radius);
			}

			if (IsPointInShape(x, y))
			{
				return 0.0;
			}
			
			return 1.0;
		}
	}

	internal class BinocularShape : SoftEdgeShape
	{
		private EllipseShape leftBlend;
		private EllipseShape rightBlend;
		private double cx;
		/// <summary>
		/// Builds two ellipses, each the full box narrowed by Distance from the opposite side;
		/// points left of the box's centre use the left one. Example: for a box spanning 0..100
		/// with Distance 40, the ellipses span 0..60 and 40..100, split at 50.
		/// </summary>
		public BinocularShape(IImGearShape shape)
		{
			ImGearBinocular b = (ImGearBinocular) shape;

			ImGearEllipse e = new ImGearEllipse();
			ImGearEllipse e1 = new ImGearEllipse();

			e.LeftTop = b.LeftTop;
			e.RightBottom = new ImGearPoint (
				b.RightBottom.X - b.Distance, 
				b.RightBottom.Y);

			e1.RightBottom = b.RightBottom;
			e1.LeftTop = new ImGearPoint (
				b.LeftTop.X + b.Distance,
				b.LeftTop.Y);

			cx = (b.LeftTop.X + b.RightBottom.X)/2;

			leftBlend = new EllipseShape(e);
			rightBlend = new EllipseShape(e1);
		
		}

		public override double DistanceFromEdgeSqr(double x, double y)
		{
			return 0;
		}

		public override bool IsPointInShape(double x, double y)
		{
			if ( x < cx)
			{
				return leftBlend.IsPointInShape(x, y);
			} 

			return rightBlend.IsPointInShape(x, y);
		}

		public override double GetOpacityValue(double x, double y)
		{
			if ( x < cx )
			{
				return leftBlend.GetOpacityValue(x, y);
			}

			return rightBlend.GetOpacityValue(x, y);
		}

		/// <summary>
		/// Builds only the two ellipses' tables; this object's own table stays null and is never
		/// read.
		/// </summary>
		public override void InitLut(int width, double smooth)
		{
			rightBlend.InitLut(width, smooth);
			leftBlend.InitLut(width, smooth);
		}
	}
}
