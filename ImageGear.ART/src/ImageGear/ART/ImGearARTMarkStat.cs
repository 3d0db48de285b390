using System;
using ImageGear.Core;

namespace ImageGear.ART {
	#region ImGearARTMarkStat class

	/// <summary>
	/// Stores the statistical information about the annotation mark.
	/// </summary>
	public abstract class ImGearARTMarkStat {

		/// <summary>
		///  <i>Internal member - do not use in the application code.</i> 
		/// </summary>
		[Obsolete("_mark is an internal property which will be removed from the public API in a future release.")]
		protected ImGearARTMark Target;

		/// <summary>
		/// The mark for which this object stores statistications.
		/// </summary>
        public ImGearARTMark Mark
        {
            get { return Target; }
        }
        /// <summary>
        /// The area of mark's bounding rectangle.
        /// </summary>
        public double BoundsArea
        {
            get
            {
                // Bounds is fetched once here; the area is Width times Height, e.g. 40 by 25 gives
                // 1000.
                ImGearRectangle b = Target.Bounds;
                return b.Width * b.Height;
            }
        }
        /// <summary>
        /// The perimeter of mark's bounding rectangle.
        /// </summary>
        public double BoundsPerimeter
        {
            // Twice the sum of the sides, e.g. 40 by 25 gives 130.
            get { return 2 * (Target.Bounds.Width + Target.Bounds.Height); }
        }

		/// <summary>
        /// Initializes the new ImGearARTMarkStat class instance.
		/// </summary>
		/// <param name="mark">The mark for which statistics is stored.</param>
        internal ImGearARTMarkStat(ImGearARTMark mark)
        {
            Target = mark;
        }

		/// <summary>
		/// Creates the ImGearARTMarkStat object for the specified mark.
		/// <para><b>Extended ImagEdit products required:</b> ImageGear Professional for .NET</para>
		/// </summary>
		/// <param name="mark">The mark for which ImGearARTMarkStat to create. Can not be a SELECT mark.</param>
		/// <returns>ImGearARTMarkStat object for the specified mark.</returns>
		public static ImGearARTMarkStat Create(ImGearARTMark mark)
		{
            // The license check runs before any type dispatch, so even SELECT and unknown types go
            // through it.
            ImGearART.CheckLicense();

            switch (mark.Type)
            {
                // A SELECT mark has no statistics; callers get null, not an exception.
                case ImGearARTMarkType.SELECT:
                    return null;

                case ImGearARTMarkType.POINT:
                    return new ImGearARTPointMarkStat(mark);
                case ImGearARTMarkType.IMAGE_EMBEDDED:
                case ImGearARTMarkType.IMAGE_REFERENCE:
                case ImGearARTMarkType.HOLLOW_RECTANGLE:
                case ImGearARTMarkType.FILLED_RECTANGLE:
                case ImGearARTMarkType.TYPED_TEXT:
                case ImGearARTMarkType.TEXT_FROM_FILE:
                case ImGearARTMarkType.TEXT_STAMP:
                case ImGearARTMarkType.ATTACH_A_NOTE:
                case ImGearARTMarkType.FILLED_POLYGON:
                case ImGearARTMarkType.HOLLOW_POLYGON:
                case ImGearARTMarkType.AUDIO:
                case ImGearARTMarkType.FILLED_ELLIPSE:
                case ImGearARTMarkType.HOLLOW_ELLIPSE:
                case ImGearARTMarkType.HOTSPOT:
                case ImGearARTMarkType.REDACTION:
                case ImGearARTMarkType.ENCRYPTION:
                case ImGearARTMarkType.BUTTON:
                case ImGearARTMarkType.PIN_UP_TEXT:
                case ImGearARTMarkType.HIGHLIGHTER:
                case ImGearARTMarkType.RICH_TEXT:
                case ImGearARTMarkType.CALLOUT:
                case ImGearARTMarkType.RECTANGLE:
                case ImGearARTMarkType.ELLIPSE:
                case ImGearARTMarkType.POLYGON:
                case ImGearARTMarkType.TEXT:
                case ImGearARTMarkType.IMAGE:
                    // Shape types without their own formula fall back to bounding-rectangle area
                    // and perimeter in ImGearARTShapeMarkStat.
                    return new ImGearARTShapeMarkStat(mark);

                case ImGearARTMarkType.LINE:
                case ImGearARTMarkType.POLYLINE:
                case ImGearARTMarkType.FREEHAND_LINE:
                case ImGearARTMarkType.ARROW:
                case ImGearARTMarkType.RULER:
                case ImGearARTMarkType.PROTRACTOR:
                case ImGearARTMarkType.CURVE:                
                    return new ImGearARTLineMarkStat(mark);
                // An unknown type raises a warning and returns null, so callers must check for
                // null here as well.
                default:
                    ImGearWarning.Warning(ImGearErrorCodes.ARTUnrecognizedMarkType, "Unrecognized Mark Type: " + mark.Type);
                    return null;
            }
        }

		/// <summary>
		/// <i>Internal member - do not use in the application code.</i> 
		/// </summary>
		[Obsolete("EllipseArea is an internal method which will be removed from the public API in a future release.")]
		protected static double EllipseArea(double a, double b)
		{
			// a and b are full width and height, so the quarter turns them into semi-axes; 40 by
			// 20 gives pi times 200, about 628.3.
			return Math.PI*a*b/4;
		}

		/// <summary>
		/// <i>Internal member - do not use in the application code.</i> 
		/// </summary>
		[Obsolete("EllipsePerimeter is an internal method which will be removed from the public API in a future release.")]
        protected static double EllipsePerimeter(double a, double b)
        {
            // Halving gives the semi-axes the power-mean approximation works on.
            double a2 = a / 2;
            double b2 = b / 2;
            // With exponent ln 2 / ln(pi/2), about 1.535, the result is exact for a circle: a = b
            // = 10 gives 4 * 5 * 2^(1/1.535), which equals 10 pi.
            double t = Math.Pow(a2, EllipsePerimeterConstant) + Math.Pow(b2, EllipsePerimeterConstant);
            return 4 * Math.Pow(t, 1 / EllipsePerimeterConstant);
        }

		/// <summary>
		/// <i>Internal member - do not use in the application code.</i> 
		/// </summary>
		[Obsolete("PolygonArea is an internal method which will be removed from the public API in a future release.")]
        protected static double PolygonArea(ImGearPoint[] points)
        {
            //use an Intergration
            //http://mathworld.wolfram.com/PolygonArea.html
            
            double area = 0;

            // Trapezoid (shoelace) sum over each edge; the modulo wraps the last point back to the
            // first so the polygon is closed.
            for (int i = 0; i < points.Length; i++)
            {
                int iHat = (i + 1) % (points.Length);

                double x_i = points[i].X;
                double x_i_hat = points[iHat].X;

                double delta_y = points[i].Y - points[iHat].Y;

                double frag = (x_i + x_i_hat) / 2 * delta_y;

                area += frag;
            }
            // The signed sum depends on winding order, so the absolute value makes clockwise and
            // counter-clockwise give the same area; a square with corners (0,0),(2,0),(2,2),(0,2)
            // gives 4.
            return Math.Abs(area);
        }

		/// <summary>
		/// <i>Internal member - do not use in the application code.</i> 
		/// </summary>
		[Obsolete("PolygonPerimeter is an internal method which will be removed from the public API in a future release.")]
        protected static double PolygonPerimeter(ImGearPoint[] points, Boolean closed)
        {
            double perimeter = 0;
            
            // Starts at 1 so each step measures the edge to the previous point; fewer than two
            // points add nothing here.
            for (int i = 1; i < points.Length; i++)
            {
                ImGearPoint d = new ImGearPoint(points[i], points[i - 1]);
                perimeter += d.Length;
            }           
            // The closing edge from last to first point is added only when closed; an empty array
            // would throw on the index.
            if (closed)
            {
                ImGearPoint d = new ImGearPoint(points[points.Length-1], points[0]);
                perimeter += d.Length; 
            }

            return perimeter;
        }

		/// <summary>
		/// <i>Internal member - do not use in the application code.</i> 
		/// </summary>
		[Obsolete("ELLIPSE_PERIMETER_CONSTANT is an internal property which will be removed from the public API in a future release.")]
        protected static double EllipsePerimeterConstant = Math.Log(2)/Math.Log(Math.PI/2);
	}

	#endregion

	#region ImGearARTPointMarkStat

	/// <summary>
	/// Stores the statistical information about the point mark.
	/// </summary>
	public class ImGearARTPointMarkStat:ImGearARTMarkStat {

		/// <summary>
		/// Initializes the new ImGearARTPointMarkStat class instance.
		/// </summary>
		/// <param name="mark">The mark for which statistics is stored.</param>
        internal ImGearARTPointMarkStat(ImGearARTMark mark):base(mark)
        {

        }
    }
	#endregion

	#region ImGearARTShapeMarkStat class

	/// <summary>
	/// Stores the statistical information about the shape mark.
	/// <para><b>Extended ImagEdit products required:</b> ImageGear Professional for .NET</para>
	/// </summary>
	public class ImGearARTShapeMarkStat:ImGearARTMarkStat {

		/// <summary>
		/// The area. 
		/// </summary>
        public double Area
        {
            // Ellipse and polygon types use exact formulas; every other shape reports its
            // bounding-rectangle area.
            get
            {
                switch (Mark.Type)
                {
                    // an elliptical shape
                    case ImGearARTMarkType.ELLIPSE:
                        // The width is cast to double so the formula runs in floating point rather
                        // than integer arithmetic.
                        return EllipseArea((double)((ImGearARTEllipse)Target).Width, ((ImGearARTEllipse)Target).Height);
                    case ImGearARTMarkType.FILLED_ELLIPSE:
                        return EllipseArea((double)((ImGearARTFilledEllipse)Target).Width, ((ImGearARTFilledEllipse)Target).Height);
                    case ImGearARTMarkType.HOLLOW_ELLIPSE:
                        return EllipseArea((double)((ImGearARTHollowEllipse)Target).Width, ((ImGearARTHollowEllipse)Target).Height);

                    // a polygon shape
                    case ImGearARTMarkType.POLYGON:
                        return PolygonArea(((ImGearARTPolygon)Target).Points);
                    case ImGearARTMarkType.FILLED_POLYGON:
                        return PolygonArea(((ImGearARTFilledPolygon)Target).Points);
                    case ImGearARTMarkType.HOLLOW_POLYGON:
                        return PolygonArea(((ImGearARTHollowPolygon)Target).Points);

                    // otherwise
                    default:
                        return BoundsArea;
                }
            }
        }
		/// <summary>
		/// The perimeter. 
		/// </summary>
        public double Perimeter
        {
            get
            {
                switch (Mark.Type)
                {
                    // an elliptical shape
                    case ImGearARTMarkType.ELLIPSE:
                        return EllipsePerimeter(((ImGearARTEllipse)Target).Width, ((ImGearARTEllipse)Target).Height);
                    case ImGearARTMarkType.FILLED_ELLIPSE:
                        return EllipsePerimeter(((ImGearARTFilledEllipse)Target).Width, ((ImGearARTFilledEllipse)Target).Height);
                    case ImGearARTMarkType.HOLLOW_ELLIPSE:
                        return EllipsePerimeter(((ImGearARTHollowEllipse)Target).Width, ((ImGearARTHollowEllipse)Target).Height);

                    // a polygon shape
                    case ImGearARTMarkType.POLYGON:
                        // Polygon types are always measured closed, including the edge back to the
                        // first point.
                        return PolygonPerimeter(((ImGearARTPolygon)Target).Points, true);
                    case ImGearARTMarkType.FILLED_POLYGON:
                        return PolygonPerimeter(((ImGearARTFilledPolygon)Target).Points, true);
                    case ImGearARTMarkType.HOLLOW_POLYGON:
                        return PolygonPerimeter(((ImGearARTHollowPolygon)Target).Points, true);

                    // otherwise
                    default:
                        return BoundsPerimeter;
                }
            }
        }

		/// <summary>
		/// Initializes the new ImGearARTShapeMarkStat class instance.
		/// </summary>
		/// <param name="mark">The mark for which statistics is stored.</param>
        internal ImGearARTShapeMarkStat(ImGearARTMark mark):base(mark)
        {
        }
	}
	#endregion

	#region ImGearARTLineMarkStat

	/// <summary>
	/// Stores the statistical information about the line mark.
	/// </summary>	
	public class ImGearARTLineMarkStat:ImGearARTMarkStat {

		/// <summary>
		/// The length. 
		/// </summary>
        public double Length
        {
            get
            {
                // Types not listed here, including any with no line geometry, report a length of
                // zero.
                switch (Target.Type)
                {
                    case ImGearARTMarkType.LINE:
                    {
                        ImGearPoint d = new ImGearPoint(((ImGearARTLine)Target).StartPoint, ((ImGearARTLine)Target).EndPoint);
                        return d.Length;
                    }
                    case ImGearARTMarkType.RULER:
                    {
                        ImGearPoint d = new ImGearPoint(((ImGearARTRuler)Target).StartPoint, ((ImGearARTRuler)Target).EndPoint);
                        return d.Length;
                    }
                    case ImGearARTMarkType.ARROW:
                    {
                        ImGearPoint d = new ImGearPoint(((ImGearARTArrow)Target).StartPoint, ((ImGearARTArrow)Target).EndPoint);
                        return d.Length;                        
                    }
                    case ImGearARTMarkType.PROTRACTOR:
                    {
                        // A protractor's length is the sum of its two arms, each measured from its
                        // end point to the head point.
                        ImGearPoint d1 = new ImGearPoint(((ImGearARTProtractor)Target).StartPoint, ((ImGearARTProtractor)Target).HeadPoint);
                        ImGearPoint d2 = new ImGearPoint(((ImGearARTProtractor)Target).EndPoint, ((ImGearARTProtractor)Target).HeadPoint);
                        return d1.Length + d2.Length;
                    }
                    case ImGearARTMarkType.POLYLINE:
                    {
                        ImGearPoint[] points = ((ImGearARTPolyline)Target).Points;
                        // A polyline or freehand line counts its closing edge only when IsClosed
                        // is set.
                        return PolygonPerimeter(points, ((ImGearARTPolyline)Target).IsClosed);
                    }

                    case ImGearARTMarkType.FREEHAND_LINE:
                    {
                        ImGearPoint[] points = ((ImGearARTFreeLine)Target).Points;
                        return PolygonPerimeter(points, ((ImGearARTFreeLine)Target).IsClosed);
                    }
                    case ImGearARTMarkType.CURVE:
                    {
                        return GetCurveLength();
                    }
                    default:
                        return 0;
                }
            }
        }

        private double GetCurveLength()
        {
            // A Catmull-Rom spline

            double length = 0;
            ImGearPoint[] points = ((ImGearARTCurve)Target).Points;
            double tension = ((ImGearARTCurve)Target).Tension;
            // Fewer than two points gives zero, and exactly two gives a straight line, since a
            // spline segment needs a neighbour on each side.
            if (points.Length < 2)
                return 0;
            if (points.Length == 2)
            {
                ImGearPoint d = new ImGearPoint(points[0], points[1]);
                return d.Length;
            }

            int nPts = points.Length;
            /* Calculate the curve section endpoints and bounds */
            for (int i = 0; i < nPts - 1; i++)
            {

                /* Indices to the four coefficients */
                int i0, i1, i2, i3;
                // Neighbour indices are clamped at both ends, so the first and last segments reuse
                // the end point as their missing control point.
                i0 = i - 1;
                i1 = i;
                i2 = i + 1;
                i3 = i + 2;
                if (i0 < 0) 
                    i0 = 0;
                if (i2 > nPts - 1) 
                    i2 = nPts - 1;
                if (i3 > nPts - 1) 
                    i3 = nPts - 1; 

                ImGearPoint p0 = points[i0];
                ImGearPoint p1 = points[i1];
                ImGearPoint p2 = points[i2];
                ImGearPoint p3 = points[i3];

                ImGearDoublePoint p11 = new ImGearDoublePoint(p1.X, p1.Y);
                // Each segment is sampled about every 0.01 of t and the chords are summed, so the
                // result slightly underestimates the true arc length.
                for (double t = 0; t <= 1; t = t + 0.01)
                {
                    //Compute the t point in the segment
                    double gx = hermite(t, p0.X, p1.X, p2.X, p3.X, tension);
                    double gy = hermite(t, p0.Y, p1.Y, p2.Y, p3.Y, tension);
                    ImGearDoublePoint p22 = new ImGearDoublePoint(gx, gy);

                    ImGearDoublePoint d1 = new ImGearDoublePoint(p11, p22);
                    length += d1.Length;
                    // The last sampled point becomes the start of the next chord.
                    p11 = p22;
                }
            }
            return length;
        }
		//Compute a position on a hermite curve
		//Parameters
		//===================
		//t = The position parameter between 0 and 1
		//p0 - p3 = The four points which define a hermite curve
		//tension = The tension of the curve
        private double hermite(double t, double p0, double p1, double p2, double p3, double tension)
		{
				//Basic Hermite Equations
				//--------------
				//h1 =  2t3 - 3t2 + 1;          // calculate basis function 1
				//h2 = -2t3 + 3t2;              // calculate basis function 2
				//h3 =   t3 - 2t2 + t;          // calculate basis function 3
				//h4 =   t3 -  t2;              // calculate basis function 4
				//
				//p(t) = h1*p1 + h2*p2 + h3*T1 + h4*T2


				double m0, m1, d, squared, cubed, h00, h10, h01, h11, result;
				
				//Catmull-Rom Splines
				m0 = tension * (p2 - p0);
				// Tangents scale the chord between the outer neighbours by the tension; 0.5 gives
				// the usual Catmull-Rom curve.
				m1 = tension * (p3 - p1);

				d = t;
				squared = d * d;
				cubed = squared * d;

				// The four Hermite basis weights: at t = 0 the result is p1, at t = 1 it is p2.
				h00 = 2 * cubed - 3 * squared + 1;
				h10 = cubed - 2 * squared + d;
				h01 = -2 * cubed + 3 * squared;
				h11 = cubed - squared;

				result = h00 * p1 + h10 * m0 + h01 * p2 + h11 * m1;
				return result;
	
		}

		/// <summary>
		/// Initializes the new ImGearARTLineMarkStat class instance.
		/// </summary>
		/// <param name="mark">The mark for which statistics is stored.</param>
        internal ImGearARTLineMarkStat(ImGearARTMark mark):base(mark)
        {
        }
	}
	#endregion
}
