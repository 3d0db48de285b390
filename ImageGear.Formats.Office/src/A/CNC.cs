// Written from its callers (part 186): no file of the part holds this class. It is the PowerPoint build's
// preset-shape base: NYC hands out its builders (OYC, TPC, the A.cs shapes...), each made from the shape
// frame (YUC), the shape's transform, the shape's adjust values and its line style (ZYC); each registers its
// default guides (U) and builds its figures (T). The readable CustomGeometryConverter (left out) is another
// build of the same base over another element model; its constructor shows what the base keeps, which is
// followed here: the frame, the transform, a guide evaluator (TRC) over the frame's width and height, and
// whether arcs sweep counter-clockwise (an odd number of mirror flips in the transform turns them around).
// The subclasses set the text area (V, an EPC inset) and read guides as points in the frame (X, Y: the
// frame's left or top plus the evaluated guide) and the shape's rotation (Z: the rotations in the transform,
// summed modulo 360), as in the readable build; a custom geometry (TWC) also reads the frame's unrotated
// top-left corner (StartX, StartY) and the end point of an arc on the ellipse inscribed in the frame
// (EllipticalArcEndPoint, the readable build's Cos). HQC takes the figures through W.
namespace A
{
    using System.Collections.Generic;
    using System.Windows.Media;
    using DocumentFormat.OpenXml.Drawing;

    internal abstract class CNC
    {
        private readonly AdjustValueList adjustValues;

        protected CNC(YUC shape, Transform shapeTransform, AdjustValueList adjustValues, ZYC lineStyle)
        {
            this.Shape = shape;
            this.ShapeTransform = shapeTransform;
            this.adjustValues = adjustValues;
            this.LineStyle = lineStyle;
            this.Width = shape.BoundingBox.H;
            this.Height = shape.BoundingBox.I;
            // The frame's left and top as if the shape had not been rotated (the readable build's
            // StartX and StartY).
            this.StartX = shape.BoundingBox.F;
            this.StartY = shape.BoundingBox.G;
            // And its right and bottom (the readable build's EndX and EndY).
            this.EndY = this.StartY + this.Height;
            this.Formula = new TRC(this.Width, this.Height);

            double mirror = 1;
            foreach (ScaleTransform scale in Transforms<ScaleTransform>(shapeTransform))
            {
                mirror *= scale.ScaleX * scale.ScaleY;
            }
            this.IsCounterClockWise = mirror >= 0;
            this.V = new EPC();
        }

        protected YUC Shape { get; private set; }

        protected Transform ShapeTransform { get; private set; }

        protected ZYC LineStyle { get; private set; }

        protected bool IsCounterClockWise { get; private set; }

        protected double Width { get; private set; }

        protected double Height { get; private set; }

        protected double StartX { get; private set; }

        protected double StartY { get; private set; }

        protected double EndY { get; private set; }

        protected TRC Formula { get; private set; }

        public EPC V { get; private set; }

        /// <summary>
        /// The shape's own default guides; a custom geometry (TWC) registers its guides when it is made
        /// and keeps this empty default, as in the readable build.
        /// </summary>
        protected virtual void U()
        {
        }

        protected abstract ICollection<NopiPathItem> T(ICollection<NopiElement> elements);

        /// <summary>
        /// The subclass's own guides come first, then the shape's adjust values, then the figures,
        /// whose formulas may name both (as in the readable build of this base).
        /// </summary>
        public ICollection<NopiPathItem> W(ICollection<NopiElement> elements)
        {
            U();
            if (adjustValues != null)
            {
                foreach (ShapeGuide guide in adjustValues.Elements<ShapeGuide>())
                {
                    Formula.D(guide.Name, guide.Formula);
                }
            }
            return T(elements);
        }

        protected double X(string guide)
        {
            return StartX + Formula.E(guide);
        }

        protected double Y(string guide)
        {
            return StartY + Formula.E(guide);
        }

        protected double Z()
        {
            double sum = 0;
            foreach (RotateTransform rotation in Transforms<RotateTransform>(ShapeTransform))
            {
                sum = (sum + rotation.Angle) % 360;
            }
            return sum;
        }

        /// <summary>
        /// The point at the given angle (degrees) on the ellipse with radii radiusX and radiusY that is
        /// inscribed from the frame's top-left corner: at 0 degrees with radiusX 10 it is StartX + 20, the
        /// right edge (the readable build's Cos).
        /// </summary>
        protected void EllipticalArcEndPoint(double degrees, double radiusX, double radiusY, out double x, out double y)
        {
            double radians = degrees * System.Math.PI / 180;
            x = this.StartX + radiusX + radiusX * System.Math.Cos(radians);
            y = this.StartY + radiusY + radiusY * System.Math.Sin(radians);
        }

        private static IEnumerable<T> Transforms<T>(Transform transform) where T : Transform
        {
            T single = transform as T;
            if (single != null)
            {
                yield return single;
            }
            System.Windows.Media.TransformGroup group = transform as System.Windows.Media.TransformGroup;
            if (group != null)
            {
                foreach (Transform child in group.Children)
                {
                    if (child is T)
                    {
                        yield return (T)child;
                    }
                }
            }
        }
    }
}
