/*
 * Builds the end marker drawn at the tip of a connector line. D picks the marker kind and returns
 * a WSC shape for diamond and oval markers, or a three-point PUC path for the other kinds. In both
 * cases it copies stroke color and weight from the pen. For path markers, AdjustSegment first
 * lengthens a segment that is too short, ArrowHeadPoints computes a triangle around the tip with
 * VectorMath, and CreateArrowHead turns the three points into a path. The marker size is derived
 * once from the pen weight in the constructor.
 */
using System;
using System.Windows;
using System.Windows.Media;

using DocumentFormat.OpenXml.Vml;

namespace Drarivan.OfficeKnowledge
{
    using Drarivan.PresentationKnowledge;

    class QTC
    {
        private static class VectorMath
        {
            /// <summary>
            /// Returns a unit vector perpendicular to the input. For (3, 4): b = -0.75, c = 1.25,
            /// giving (0.8, -0.6), whose dot product with (3, 4) is 0. A zero vector yields (0, 0),
            /// and axis-aligned vectors get the other axis directly to avoid dividing by a zero y.
            /// </summary>
            public static double[] Normal(double[] vector)
            {
                double a, b, c;

                if (NearlyEqual(vector[0], 0))
                {
                    if (NearlyEqual(vector[1], 0))
                    {
                        return new double[2];
                    }
                }

                if (NearlyEqual(vector[0], 0))
                {
                    return new double[] { 1.0, 0.0 };
                }

                if (NearlyEqual(vector[1], 0))
                {
                    return new double[] { 0.0, 1.0 };
                }

                a = 1;
                b = -(vector[0] / vector[1]);
                c = Math.Sqrt(a * a + b * b);
                return new double[] { a / c, b / c };
            }

            /// <summary>
            /// Uses an absolute tolerance of 1e-6, independent of the magnitudes compared.
            /// </summary>
            public static bool NearlyEqual(double first, double second)
            {
                return Math.Abs(first - second) <= 0.000001;
            }

            public static double Length(double[] vector)
            {
                return Math.Sqrt(vector[0] * vector[0] + vector[1] * vector[1]);
            }

            public static double[] Add(double[] first, double[] second)
            {
                return new double[] { first[0] + second[0], first[1] + second[1] };
            }

            public static double[] Subtract(double[] first, double[] second)
            {
                return new double[] { first[0] - second[0], first[1] - second[1] };
            }

            public static double[] Scale(double[] vector, double factor)
            {
                return new double[] { factor * vector[0], factor * vector[1] };
            }

            public static double[] ToVector(Point point)
            {
                return new double[] { point.X, point.Y };
            }

            public static Point ToPoint(double[] vector)
            {
                return new Point(vector[0], vector[1]);
            }
        }

        IVC Connector;
        PUC Pen;
        /// <summary>
        /// The initializer value is always replaced in the constructor.
        /// </summary>
        double Size = 14;

        public QTC(IVC connector, PUC pen)
        {
            Connector = connector;
            Pen = pen;
            // Size grows with the pen weight: a weight of 1 gives 1 * 3 + 2 = 5.
            Size = pen.EE * 3 + 2;
        }

        /// <summary>
        /// Creates the end marker which should be pinned to the arrow's end.
        /// </summary>
        public SMC D(MVC.KVC<Point, Point> segment, StrokeArrowValues endMarker, double x, double y)
        {
            // No marker is requested, so callers receive null and must handle it.
            if (endMarker == StrokeArrowValues.None)
            {
                return null;
            }

            SMC result;

            Color? brushColor = Pen.FE;
            // Diamond and oval share one WSC shape of Size/2 in each dimension, placed at the
            // segment end after Connector.EB and offset by x, y.
            if ((endMarker == StrokeArrowValues.Diamond) || (endMarker == StrokeArrowValues.Oval))
            {
                double xy = Size / 2;
                Point point = Connector.EB(segment.Second);
                var eo = WSC.NF(Connector.Shape.BindingElement.SP, null, x + point.X, y + point.Y, xy, xy);
                result = eo;
            }
            else
            {
                bool closed = true;
                // An open arrow is left unclosed and gets no fill color. The other arrow kinds are
                // closed and filled with the pen color.
                if (endMarker == StrokeArrowValues.Open)
                {
                    closed = false;
                    brushColor = null;
                }

                Point[] coords = ArrowHeadPoints(segment);
                var pen = CreateArrowHead(coords, closed, x, y);
                // A null path is passed on as null, with no marker.
                if (pen == null)
                {
                    return null;
                }
                result = pen;
            }

            result.FE = Pen.FE;
            result.EE = Pen.EE;
            // HE receives the fill color; it is null for open arrows.
            result.HE = brushColor;

            return result;
        }

        /// <summary>
        /// Creates the arrow's end as a path through the given points.
        /// </summary>
        private PUC CreateArrowHead(Point[] points, bool fillInterior, double x, double y)
        {
            // Exactly three points are required. ArrowHeadPoints always returns three.
            if (points.Length != 3)
            {
                return null;
            }

            var path = PUC.NF(Connector.Shape.BindingElement, Strings.kb);
            path.VG();

            // Each point is offset by x, y. The first goes through SD and the next two through YG.
            path.SD(x + points[0].X, y + points[0].Y, true);
            path.YG(x + points[1].X, y + points[1].Y, true);
            path.YG(x + points[2].X, y + points[2].Y, true);

            // Open arrows stay unclosed, so only the two sides are stroked.
            path.IsClosed = fillInterior;
            path.WG();
            path.PD();

            return path;
        }

        private Point[] ArrowHeadPoints(MVC.KVC<Point, Point> segment)
        {
            // The segment is adjusted before the direction is taken, so the direction is never a
            // zero vector while Size is positive.
            segment = AdjustSegment(segment);

            double[] start = VectorMath.ToVector(segment.First);
            double[] end = VectorMath.ToVector(segment.Second);

            double[] direction = VectorMath.Subtract(end, start);
            double length = VectorMath.Length(direction);

            // Steps back from the tip by Size·cos 30° along the segment. With the two side points
            // Size/2 off the axis, this gives an equilateral triangle of side Size. For Size 5,
            // the base lies about 4.33 behind the tip and is 5 wide.
            double[] basePoint = VectorMath.Subtract(end, VectorMath.Scale(direction, Math.Cos(Math.PI / 6) * Size / length));

            double[] normal = VectorMath.Normal(direction);
            double[] oppositeNormal = VectorMath.Scale(normal, -1);

            double[] left = VectorMath.Add(basePoint, VectorMath.Scale(normal, Size / 2));
            double[] right = VectorMath.Add(basePoint, VectorMath.Scale(oppositeNormal, Size / 2));

            // Order is left side, tip, right side, so the path runs from one side through the tip
            // to the other side.
            return new Point[]
            {
                Connector.EB(VectorMath.ToPoint(left)),
                Connector.EB(segment.Second),
                Connector.EB(VectorMath.ToPoint(right))
            };
        }

        private MVC.KVC<Point, Point> AdjustSegment(MVC.KVC<Point, Point> segment)
        {
            double[] start = VectorMath.ToVector(segment.First);
            double[] end = VectorMath.ToVector(segment.Second);

            double[] direction = VectorMath.Subtract(end, start);
            double length = VectorMath.Length(direction);

            // A segment shorter than Size/2 gets a new start 4·Size back from the end on both
            // axes, which fixes the arrow at a 45° direction. A segment shorter than 2·Size is
            // instead extended backwards along its own direction by 4·Size times that direction
            // vector.
            if (length < Size / 2)
            {
                double[] offset = new double[] { 4 * Size, 4 * Size };
                double[] newStart = VectorMath.Subtract(end, offset);

                segment.First = VectorMath.ToPoint(newStart);
            }
            else if (length < 2 * Size)
            {
                var newStart = VectorMath.Subtract(start, VectorMath.Scale(direction, 4 * Size));

                segment.First = VectorMath.ToPoint(newStart);
            }

            return segment;
        }
    }
}
