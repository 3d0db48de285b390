using System;
using ImageGear.Core;
using App.Annotations;

namespace ImageGear.ART {

    /// <summary>
    /// Encapsulation of a markup and the Get methods that return useful
    /// measurements of that markup.
    /// </summary>
    /// <remarks>
    /// Since this class encapsulates a markup, you should dispose of it
    /// when you no longer need it in order to prevent memory leaks.
    /// </remarks>
    [Obsolete("This class will be removed from the public API in a future release. Please use the ImGearARTMarkStatistics class instead.")]
    public abstract class ImGearARTMarkStat {
        /// <summary> 
        /// The wrapped markup.
        /// </summary>
        [Obsolete("_mark is an internal property which will be removed from the public API in a future release.")]
        protected ImGearARTMark _mark;

        /// <summary>
        /// Wraps the given mark by reference; the statistics read its current state on each call.
        /// </summary>
        internal ImGearARTMarkStat (ImGearARTMark mark) {
            _mark = mark;
        }

        /// <summary>
        /// This constant is used when calculating the perimeter of an ellipse.
        /// </summary>
        [Obsolete("ELLIPSE_PERIMETER_CONSTANT is an internal property which will be removed from the public API in a future release.")]
        protected static double ELLIPSE_PERIMETER_CONSTANT =
            Math.Log (2) / Math.Log (Math.PI / 2);

        #region Properties
        /// <summary>
        /// Gets the encapsulated object.
        /// </summary>
        public ImGearARTMark Mark {
            get { return _mark; }
        }

        /// <summary>
        /// Gets the area inside this markup's bounding box.
        /// </summary>
        public double BoundsArea {
            get {
                // Bounds is computed again for the height; for a curve each read walks every
                // point.
                ImGearRectangle b = _mark.Bounds;
                return (b.Width * _mark.Bounds.Height);
            }
        }

        /// <summary>
        /// Gets the perimeter of this markup's bounding box.
        /// </summary>
        public double BoundsPerimeter {
            get { return 2 * ((_mark.Bounds.Width) + (_mark.Bounds.Height)); }
        }
        #endregion

        #region Functions

        /// <summary>
        /// Returns an ImGearARTMarkStat object based on the given
        /// object.
        /// </summary>
        /// <param name="mark">The ImGearARTMark derived object to
        /// wrap.</param>
        /// <returns>
        /// If the type of the given mark is not supported, this function
        /// returns null.
        /// </returns>
        /// <seealso cref="ImGearARTPage.CreateMark"/>
        /// <seealso cref="ImGearARTPage.DuplicateMark"/>
        public static ImGearARTMarkStat Create (ImGearARTMark mark) {
            // License is checked before the mark type is read; a null mark throws at mark.Type.
            ImGearART.VerifyLicense ();

            ImGearARTMarkType type = mark.Type;
            switch (type) {
                // A selection mark has no statistics.
                case ImGearARTMarkType.SELECT:
                    return null;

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
                    return new ImGearARTShapeMarkStat (mark);

                // Curves are grouped with lines, so they get line statistics, not area.
                case ImGearARTMarkType.LINE:
                case ImGearARTMarkType.FREEHAND_LINE:
                case ImGearARTMarkType.POLYLINE:
                case ImGearARTMarkType.ARROW:
                case ImGearARTMarkType.RULER:
                case ImGearARTMarkType.PROTRACTOR:
                case ImGearARTMarkType.CURVE:
                case ImGearARTMarkType.POLYRULER:
                    return new ImGearARTLineMarkStat (mark);

                case ImGearARTMarkType.POINT:
                    return new ImGearARTPointMarkStat (mark);

                default:
                    // Unlisted types show a warning and return null rather than throwing.
                    ImGearWarning.Display (
                        (ImGearErrorCodes)35,
                        StringTable.ReadString(3478) +
                        mark.Type);
                    return null;
            }
        }

        /// <summary>
        /// Calculates the area of an ellipse of the given dimensions.
        /// </summary>
        /// <param name="width">The horizontal axis of the ellipse.</param>
        /// <param name="height">The vertical axis of the ellipse.</param>
        /// <returns>The area enclosed within the ellipse.</returns>
        [Obsolete("EllipseArea is an internal method which will be removed from the public API in a future release.")]
        protected static double EllipseArea (double width, double height) {
            // Width and height are full axes, hence the division by 4: a 4 by 2 ellipse gives 2
            // pi, about 6.28.
            return (Math.PI * width * height / 4);
        }

        /// <summary>
        /// Calculates an approximation of the perimeter of an ellipse.
        /// </summary>
        /// <param name="width">The horizontal axis of the ellipse.</param>
        /// <param name="height">The vertical axis of the ellipse.</param>
        /// <returns>The path of the ellipse.</returns>
        [Obsolete("EllipsePerimeter is an internal method which will be removed from the public API in a future release.")]
        protected static double EllipsePerimeter (double width, double height) {
            //parameters divided by 2 
            double aa = (double)width / 2;
            double bb = (double)height / 2;

            // Estimate 4 * (a^s + b^s)^(1/s) on the semi-axes; a circle of width 2 gives 4 *
            // 2^(1/s), about 6.28, close to 2 pi.
            double e = Math.Pow (aa, ELLIPSE_PERIMETER_CONSTANT) +
                       Math.Pow (bb, ELLIPSE_PERIMETER_CONSTANT);

            return 4 * Math.Pow (e, 1 / ELLIPSE_PERIMETER_CONSTANT);
        }

        /// <summary>
        /// Calculates the area of a closed polygon.
        /// </summary>
        /// <param name="points">An array of polygon vertices.</param>
        /// <returns>The area enclosed within the polygon.</returns>
        [Obsolete("PolygonArea is an internal method which will be removed from the public API in a future release.")]
        protected static double PolygonArea (ImGearPoint[] points) {
            double area = 0;

            // Calculate value of shoelace formula
            for (int ix = 0; ix < points.Length; ++ix) {
                // Wraps to the first vertex so the closing edge is counted.
                int jx = (ix + 1) % points.Length;
                double xi = points [ix].X;
                double xj = points [jx].X;
                double dy = (points [ix].Y - points [jx].Y);
                // Each edge adds its trapezoid area against the x axis; the signed sum gives the
                // enclosed area for a simple polygon.
                double tempArea = dy * (xi + xj) / 2;
                area += tempArea;
            }

            // Absolute value makes the result the same for either vertex order.
            return Math.Abs (area);
        }

        /// <summary>
        /// Calculates the distance covered by a polygon.
        /// </summary>
        /// <param name="points">An array of polygon vertices.</param>
        /// <param name="isClosed">If true, the distance includes the line from
        /// the last point in the polygon to the first.</param>
        /// <returns>The total distance covered by the polygon edges.</returns>
        [Obsolete("PolygonPerimeter is an internal method which will be removed from the public API in a future release.")]
        protected static double PolygonPerimeter (ImGearPoint[] points, bool isClosed) {
            double perimeter = 0;
            // Fewer than two points give 0 here; an empty array with isClosed set throws at the
            // closing edge.
            for (int j = 1; j < (points.Length); j++) {
                ImGearPoint lineVector = new ImGearPoint (points [j], points [j - 1]);
                perimeter += lineVector.Length;
            }

            if (isClosed) {
                ImGearPoint perimeterVector = new ImGearPoint (points [points.Length - 1], points [0]);
                perimeter = perimeter + perimeterVector.Length;
            }
            return perimeter;
        }
        #endregion
    }

    /// <summary>
    /// A ImGearARTMarkStat derived class that wraps a point markup.
    /// </summary>
    public class ImGearARTPointMarkStat : ImGearARTMarkStat {
        internal ImGearARTPointMarkStat (ImGearARTMark mark)
            : base (mark) { }
    }

    /// <summary>
    /// A ImGearARTMarkStat derived class that wraps a shape markup.
    /// </summary>
    public class ImGearARTShapeMarkStat : ImGearARTMarkStat {
        internal ImGearARTShapeMarkStat (ImGearARTMark mark)
            : base (mark) { }

        #region Properties

        /// <summary>
        /// Gets the area of the markup
        /// </summary>
        public double Area {
            // Get this markup's area
            get {
                // Casts rely on the mark type matching the class; a different class with that type
                // throws InvalidCastException.
                ImGearARTMarkType type = Mark.Type;
                switch (type) {
                    // Some ellipses
                    case ImGearARTMarkType.ELLIPSE:
                        return (ImGearARTMarkStat.EllipseArea (
                            ((ImGearARTEllipse)_mark).Width,
                            ((ImGearARTEllipse)_mark).Height));
                    case ImGearARTMarkType.FILLED_ELLIPSE:
                        return (ImGearARTMarkStat.EllipseArea (
                            ((ImGearARTFilledEllipse)_mark).Width,
                            ((ImGearARTFilledEllipse)_mark).Height));
                    case ImGearARTMarkType.HOLLOW_ELLIPSE:
                        return (ImGearARTMarkStat.EllipseArea (
                            ((ImGearARTHollowEllipse)_mark).Width,
                            ((ImGearARTHollowEllipse)_mark).Height));
                    // Some polygons
                    case ImGearARTMarkType.FILLED_POLYGON:
                        return (ImGearARTMarkStat.PolygonArea (
                            ((ImGearARTFilledPolygon)_mark).Points));
                    case ImGearARTMarkType.HOLLOW_POLYGON:
                        return (ImGearARTMarkStat.PolygonArea (
                            ((ImGearARTHollowPolygon)_mark).Points));
                    case ImGearARTMarkType.POLYGON:
                        return (ImGearARTMarkStat.PolygonArea (
                            ((ImGearARTPolygon)_mark).Points));
                    // When all else fails, just return the bounding area
                    case ImGearARTMarkType.POLYLINE:
                    case ImGearARTMarkType.AUDIO:
                    default:
                        return BoundsArea;
                }
            }
        }
        /// <summary>
        /// Gets the perimeter of the markup
        /// </summary>
        public double Perimeter {
            get {
                switch (Mark.Type) {
                    // Some ellipses
                    case ImGearARTMarkType.ELLIPSE:
                        return (ImGearARTMarkStat.EllipsePerimeter (
                            ((ImGearARTEllipse)_mark).Width,
                            ((ImGearARTEllipse)_mark).Height));
                    case ImGearARTMarkType.FILLED_ELLIPSE:
                        return (ImGearARTMarkStat.EllipsePerimeter (
                            ((ImGearARTFilledEllipse)_mark).Width,
                            ((ImGearARTFilledEllipse)_mark).Height));
                    case ImGearARTMarkType.HOLLOW_ELLIPSE:
                        return (ImGearARTMarkStat.EllipsePerimeter (
                            ((ImGearARTHollowEllipse)_mark).Width,
                            ((ImGearARTHollowEllipse)_mark).Height));
                    // Some polygons
                    case ImGearARTMarkType.POLYGON:
                        return (ImGearARTMarkStat.PolygonPerimeter (
                            ((ImGearARTPolygon)_mark).Points,
                            true));
                    case ImGearARTMarkType.FILLED_POLYGON:
                        return (ImGearARTMarkStat.PolygonPerimeter (
                            ((ImGearARTFilledPolygon)_mark).Points,
                            true));
                    case ImGearARTMarkType.HOLLOW_POLYGON:
                        return (ImGearARTMarkStat.PolygonPerimeter (
                            ((ImGearARTHollowPolygon)_mark).Points,
                            true));
                    // When all else fails, just return the bounding perimeter
                    default:
                        return BoundsPerimeter;
                }
            }
        }
        #endregion
    }
}
