/*
 * Turns a shape's bounding box, transform, adjust values and line settings into path items, and
 * leaves the shape-specific outline to subclasses. The constructor records the box, the line ends,
 * the stroke width and whether the transform mirrors, then creates the formula evaluator sized to
 * the box. GenerateLines lets the subclass register its guides, registers the adjust values and
 * then calls PopulateLines, which runs last because it reads those guides. Subclasses turn guide
 * results into absolute points with ConvertX and ConvertY. CreateHead and CreateTail build arrow
 * or oval line ends from the triangle math in GetArrow and the small vector helpers.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Media;
using API = DocumentFormat.OpenXml.Drawing;

namespace Drarivan.ImagingSlocx
{
    /// <summary>
    /// One instance serves one shape. The constructor sets every property once, but the formula
    /// evaluator keeps whatever GenerateLines registers, so a second call to GenerateLines
    /// registers every guide again on the same evaluator.
    /// </summary>
    internal abstract class CustomGeometryConverter
    {
        /// <summary>
        /// Exposed through TextAnchor. The base class only creates it; a subclass such as the
        /// ellipse converter sets its insets during PopulateLines.
        /// </summary>
        private readonly TextAnchorBounds textAnchor;

        /// <summary>
        /// May be null. When set, each ShapeGuide child is registered in GenerateLines after the
        /// subclass's own guides, and any other child element is skipped.
        /// </summary>
        private API.AdjustValueList avList;

        protected CustomGeometryConverter(
            Shape shape,
            Transform shapeTransform,
            API.AdjustValueList avList,
            DocumentLine line)
        {
            this.Shape = shape;
            this.ShapeTransform = shapeTransform;
            this.avList = avList;

            // Both ends default to None, so a null line produces no arrows. StrokeWidth then stays
            // 0, which GetArrow turns into an arrow length of 3·0+2 = 2.
            this.LineHead = API.LineEndValues.None;
            this.LineTail = API.LineEndValues.None;
            if (line != null)
            {
                this.LineHead = line.HeadEndType;
                this.LineTail = line.TailEndType;
                this.StrokeWidth = line.Width;
            }

            this.Width = shape.BoundingBox.Width;
            this.Height = shape.BoundingBox.Height;

            // StartX and StartY refer to the left and top vertices of the rectangle,
            // representing the location and size of the shape as if the shape had not been rotated.
            this.StartX = shape.BoundingBox.Left;
            this.StartY = shape.BoundingBox.Top;
            // And the EndX and EndY are right and bottom vertices of the rectangle.
            this.EndX = this.StartX + this.Width;
            this.EndY = this.StartY + this.Height;

            // Initialize PPT Shape's Formula Evaluation System
            this.Formula = new TRC(this.Width, this.Height);

            // Note the group shape transform (Panel) also affect the path transform of its containing shapes.
            // As result, if the transform is included a mirror effect, the path transform as well as becoming mirror image.
            double bTrans = 1;
            // Multiplies ScaleX·ScaleY over every ScaleTransform found. One mirror, such as ScaleX
            // of -1, gives -1 and makes IsCounterClockWise false. Two mirrors cancel to +1, and a
            // zero scale gives 0, which also counts as not mirrored.
            foreach (ScaleTransform st in this.GetScaleTransformList())
            {
                bTrans *= (st.ScaleX * st.ScaleY);
            }
            this.IsCounterClockWise = bTrans >= 0;

            this.textAnchor = new TextAnchorBounds();
        }

        public TextAnchorBounds TextAnchor
        {
            get
            {
                return this.textAnchor;
            }
        }

        protected Shape Shape { get; private set; }

        protected Transform ShapeTransform { get; private set; }

        protected bool IsCounterClockWise { get; private set; }

        protected API.LineEndValues LineHead { get; private set; }

        protected API.LineEndValues LineTail { get; private set; }

        protected double StrokeWidth { get; private set; }

        protected double Width { get; private set; }

        protected double Height { get; private set; }

        protected double StartX { get; private set; }

        protected double StartY { get; private set; }

        protected double EndX { get; private set; }

        protected double EndY { get; private set; }

        protected TRC Formula { get; private set; }

        protected abstract ICollection<PresentationLine> PopulateLines(
            ICollection<PathStreamItem> lines);

        /// <summary>
        /// Order matters here. Subclass guides from ReadAndRegisterShapeGuides reach the evaluator
        /// first and the adjust values second, and PopulateLines runs last so every expression it
        /// evaluates can refer to both. The lines argument is passed straight through to
        /// PopulateLines.
        /// </summary>
        public ICollection<PresentationLine> GenerateLines(
            ICollection<PathStreamItem> lines)
        {
            ReadAndRegisterShapeGuides();
            if (this.avList != null)
            {
                foreach (DocumentFormat.OpenXml.OpenXmlElement element in this.avList.Elements())
                {
                    API.ShapeGuide sg = element as API.ShapeGuide;
                    if (sg != null)
                    {
                        this.Formula.D(sg.Name, sg.Formula);
                    }
                }
            }

            return PopulateLines(lines);
        }

        /// <summary>
        /// Hook for guides that must be registered before the adjust values; the default registers
        /// none.
        /// </summary>
        protected virtual void ReadAndRegisterShapeGuides()
        {
        }

        /// <summary>
        /// The evaluator's result is an offset from the box's left edge, so StartX is added to give
        /// an absolute X. For example, StartX 100 and a result of 25 give 125.
        /// </summary>
        protected double ConvertX(string fromula)
        {
            return this.StartX + this.Formula.E(fromula);
        }

        /// <summary>
        /// Works like ConvertX for the vertical axis, adding StartY so the offset is measured from
        /// the box's top edge.
        /// </summary>
        protected double ConvertY(string fromula)
        {
            return this.StartY + this.Formula.E(fromula);
        }

        /// <summary>
        /// Calculate actual rotate degree of shape with consideration of all RotateTransform.
        /// </summary>
        protected double CalculateActualRotateDegree()
        {
            // The sum is reduced after each angle with C#'s %, which keeps the sign. Angles of 300
            // and 90 give 30, while -30 and -350 give -20, so the result always lies strictly
            // between -360 and 360.
            double sum = 0;
            foreach (RotateTransform transform in this.GetRotateTransformList())
            {
                sum = (sum + transform.Angle) % 360;
            }

            return sum;
        }

        /// <summary>
        /// Looks for rotations only on the transform itself or among the direct children of a
        /// TransformGroup, so nested groups are not searched. A null transform, or any other kind,
        /// gives an empty list.
        /// </summary>
        protected ICollection<RotateTransform> GetRotateTransformList()
        {
            List<RotateTransform> results = new List<RotateTransform>(1);
            RotateTransform rt = this.ShapeTransform as RotateTransform;
            if (rt != null)
            {
                results.Add(rt);
            }
            else
            {
                TransformGroup group = this.ShapeTransform as TransformGroup;
                if (group != null)
                {
                    foreach (Transform t in group.Children)
                    {
                        rt = t as RotateTransform;
                        if (rt != null)
                        {
                            results.Add(rt);
                        }
                    }
                }
            }

            return results;
        }

        /// <summary>
        /// Collects scales by the same rule as GetRotateTransformList, so a scale inside a nested
        /// group does not affect IsCounterClockWise.
        /// </summary>
        protected ICollection<ScaleTransform> GetScaleTransformList()
        {
            List<ScaleTransform> results = new List<ScaleTransform>(1);
            ScaleTransform st = this.ShapeTransform as ScaleTransform;
            if (st != null)
            {
                results.Add(st);
            }
            else
            {
                TransformGroup group = this.ShapeTransform as TransformGroup;
                if (group != null)
                {
                    foreach (Transform t in group.Children)
                    {
                        st = t as ScaleTransform;
                        if (st != null)
                        {
                            results.Add(st);
                        }
                    }
                }
            }

            return results;
        }

        /// <summary>
        /// Returns the point at cdegree on the ellipse with radii r1 and r2 whose bounding box
        /// starts at StartX, StartY. For example, 0° gives (StartX+2·r1, StartY+r2) and 90° gives
        /// (StartX+r1, StartY+2·r2).
        /// </summary>
        protected void Cos(double cdegree, double r1, double r2, out double x, out double y)
        {
            double radian = cdegree * Math.PI / 180;
            x = this.StartX + r1 + r1 * Math.Cos(radian);
            y = this.StartY + r2 + r2 * Math.Sin(radian);
        }

        /// <summary>
        /// The points are passed in reverse order so the arrow tip lands on p1 and points away from
        /// p2, drawn in the head style.
        /// </summary>
        protected PathStreamItem CreateHead(
            Point p1,
            Point p2)
        {
            return this.CreateLineEnd(new QuadlineArrowInfos<Point, Point>(p2, p1), this.LineHead);
        }

        /// <summary>
        /// The order is kept so the tip lands on p2, drawn in the tail style.
        /// </summary>
        protected PathStreamItem CreateTail(
            Point p1,
            Point p2)
        {
            return this.CreateLineEnd(new QuadlineArrowInfos<Point, Point>(p1, p2), this.LineTail);
        }

        /// <summary>
        /// Triangle, Stealth and Arrow return a three-point sub-path from CreateArrow. Diamond and
        /// Oval return a PathStreamEllipse at the tip whose two sizes are half the arrow length;
        /// StrokeWidth 2 gives (3·2+2)/2 = 4. None and every other style return null, so callers
        /// must check the result. GetArrow runs for every style, even those that ignore its output.
        /// </summary>
        protected PathStreamItem CreateLineEnd(QuadlineArrowInfos<Point, Point> arrow, API.LineEndValues endType)
        {
            Point[] pair = GetArrow(arrow, this.StrokeWidth);
            switch (endType)
            {
                case API.LineEndValues.None:
                    break;
                case API.LineEndValues.Triangle:
                case API.LineEndValues.Stealth:
                case API.LineEndValues.Arrow:
                    return CreateArrow(pair, endType);
                case API.LineEndValues.Diamond:
                case API.LineEndValues.Oval:
                    double w = ((this.StrokeWidth * 3) + 2) / 2;
                    // The ellipse does not go through Apply the way the arrow path does, so the
                    // tip is mapped through the shape transform here. If that mapping fails, the
                    // untransformed point is used.
                    if (!this.ShapeTransform.TryTransform(arrow.Second, out Point p))
                    {
                        p = arrow.Second;
                    }

                    return PathStreamEllipse.Create(this.Shape.BindingElement.Parent, null, p.X, p.Y, w, w);
            }

            return null;
        }

        /// <summary>
        /// Builds an equilateral triangle of side extLen = 3·width+2 with its apex on arrow.Second.
        /// The middle of its base sits extLen·cos 30° back along the line, and the two base corners
        /// sit cutLen to either side. For width 2, extLen is 8, the base lies about 6.93 behind the
        /// tip and the corners sit 4 to each side. The result lists the two corners with the tip
        /// between them, in the order CreateArrow draws them.
        /// </summary>
        private static Point[] GetArrow(QuadlineArrowInfos<Point, Point> arrow, double width)
        {
            double extLen = (width * 3) + 2;
            double cutLen = extLen / 2;
            // For a non-negative width, extLen is at least 2, so after this step the line has a
            // nonzero length and the division by length below is defined.
            arrow = UpdateWhenIsTooShort(arrow, extLen);
            double[] p1 = VectorUtil.Create(arrow.First);
            double[] p2 = VectorUtil.Create(arrow.Second);
            double[] vector = VectorUtil.Sub(p2, p1);
            double length = VectorUtil.Length(vector);
            double[] arrowStart = VectorUtil.Sub(p2, VectorUtil.Mul(vector, Math.Cos(Math.PI / 6) * extLen / length)); // 0.5235987755982988 == Math.PI / 6
            // Unit normal of the line. Which side it points to does not matter, because p4 and p5
            // are built from it in both directions.
            double[] arrowDir = VectorUtil.Perpendicular(vector);
            double[] revArrowDir = VectorUtil.Mul(arrowDir, -1);

            // Arrow rotate up
            double[] p4 = VectorUtil.Add(arrowStart, VectorUtil.Mul(arrowDir, cutLen));

            // Arrow rotate down
            double[] p5 = VectorUtil.Add(arrowStart, VectorUtil.Mul(revArrowDir, cutLen));

            // Draw 3 point line
            return new Point[]
            {
                VectorUtil.Create(p4),
                arrow.Second,
                VectorUtil.Create(p5),
            };
        }

        /// <summary>
        /// GetArrow divides by the length, so only the direction of the returned line matters to
        /// it. A line shorter than extLen/2 gets its start replaced by Second − (4·extLen,
        /// 4·extLen), a fixed diagonal whatever its first direction. A line shorter than 2·extLen
        /// keeps its direction, but its start moves back by the unnormalized vector times 4·extLen;
        /// with extLen 8 and length 10 the start ends up 10·33 = 330 from the tip. Longer lines
        /// come back unchanged.
        /// </summary>
        private static QuadlineArrowInfos<Point, Point> UpdateWhenIsTooShort(QuadlineArrowInfos<Point, Point> rawArrow, double extLen)
        {
            double[] raw1 = VectorUtil.Create(rawArrow.First);
            double[] raw2 = VectorUtil.Create(rawArrow.Second);
            double[] rawVector = VectorUtil.Sub(raw2, raw1);
            double rawLength = VectorUtil.Length(rawVector);
            if (rawLength < extLen / 2)
            {
                double[] trialVector = { extLen * 4, extLen * 4 };
                double[] limitedArrowStart = VectorUtil.Sub(raw2, trialVector);
                rawArrow.First = VectorUtil.Create(limitedArrowStart);
            }
            else if (rawLength < extLen * 2)
            {
                // Back up extension lines to prevent lines from cross arrow. Use 4 times extLen as limit value.
                double[] limitedArrowStart = VectorUtil.Sub(raw1, VectorUtil.Mul(rawVector, extLen * 4));
                rawArrow.First = VectorUtil.Create(limitedArrowStart);
            }

            return rawArrow;
        }

        /// <summary>
        /// Draws p4, the tip and p5 as one sub-path. Triangle and Stealth close it into a triangle,
        /// while Arrow leaves an open V. The points are in untransformed shape space, so Apply maps
        /// them through ShapeTransform before EndAdd and Commit. GetArrow, the only caller here,
        /// always returns three points.
        /// </summary>
        private PathStreamSubPath CreateArrow(Point[] pts, API.LineEndValues headType)
        {
            if (pts.Length != 3)
            {
                return null;
            }

            PathStreamSubPath line = PathStreamSubPath.Create(this.Shape.BindingElement, Constants.Shape1301);
            line.BeginAdd();

            line.MoveTo(pts[0].X, pts[0].Y, true);
            line.LineTo(pts[1].X, pts[1].Y, true);
            line.LineTo(pts[2].X, pts[2].Y, true);
            if (headType == API.LineEndValues.Triangle || headType == API.LineEndValues.Stealth)
            {
                line.IsClosed = true;
            }

            line.Apply(this.ShapeTransform);
            line.EndAdd();
            line.Commit();

            return line;
        }

        private static class VectorUtil
        {
            /// <summary>
            /// Returns a unit normal, testing near-zero components with AreClose first. The zero
            /// vector gives (0,0), a vertical vector gives (1,0) and a horizontal one gives (0,1).
            /// Otherwise (1, −x/y) is normalized: for example, (3,4) gives (1,−0.75)/1.25 =
            /// (0.8,−0.6), whose dot product with (3,4) is 0.
            /// </summary>
            public static double[] Perpendicular(double[] vector)
            {
                if (AreClose(vector[0], 0) && AreClose(vector[1], 0))
                {
                    return new double[2];
                }

                if (AreClose(vector[0], 0))
                {
                    return new double[] { 1, 0 };
                }

                if (AreClose(vector[1], 0))
                {
                    return new double[] { 0, 1 };
                }

                double x = 1;
                double y = -(vector[0] / vector[1]);
                double length = Math.Sqrt((x * x) + (y * y));
                return new double[] { x / length, y / length };
            }

            /// <summary>
            /// Uses a fixed absolute tolerance of 1e-06, whatever the size of the values.
            /// </summary>
            public static bool AreClose(double value1, double value2)
            {
                return Math.Abs(value1 - value2) <= 1e-06;
            }

            public static double Length(double[] vector)
            {
                return Math.Sqrt((vector[0] * vector[0]) + (vector[1] * vector[1]));
            }

            public static double[] Add(double[] vector1, double[] vector2)
            {
                return new double[] { vector1[0] + vector2[0], vector1[1] + vector2[1] };
            }

            public static double[] Sub(double[] vector1, double[] vector2)
            {
                return new double[] { vector1[0] - vector2[0], vector1[1] - vector2[1] };
            }

            public static double[] Mul(double[] vector, double factor)
            {
                return new double[] { factor * vector[0], factor * vector[1] };
            }

            public static double[] Create(Point point)
            {
                return new double[] { point.X, point.Y };
            }

            public static Point Create(double[] vector)
            {
                return new Point(vector[0], vector[1]);
            }
        }
    }
}
