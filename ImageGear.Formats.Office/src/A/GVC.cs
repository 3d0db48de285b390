// Written from its callers (part 186): no file of the part holds this class. It is the PowerPoint build's
// path element, on which the preset shapes (CNC subclasses) and the run decorations (IcoF) draw their
// figures: made under a shape's element (HE), or beside a run's element before or after it (HE with the
// placement flag), begun (EF), moved (TC), lined (HF), curved (JF: one control point; CubicTo: two) and
// arced (KF) to, finished under the shape's transform (GF), measured (FF) and written out (QC); IsClosed
// tells HQC whether the path is filled, and closes the written figure. The Word build's path element (PUC)
// holds the same rules: a path made, its segments, their transform, their bounds and their path data; this
// element keeps one over the same SVG element and takes its segments and data from it (the readable build's
// PathStreamSubPath follows the same steps: BeginAdd, MoveTo/LineTo, Apply, EndAdd, Commit).
namespace A
{
    using System.Windows.Media;

    internal class GVC : NopiElement
    {
        private readonly PUC path;

        private GVC(PUC path) : base(path.BindingElement)
        {
            this.path = path;
        }

        public bool IsClosed { get; set; }

        /// <summary>
        /// A path appended as the last child of parent; id names it when given.
        /// </summary>
        public static GVC HE(VCD parent, string id)
        {
            return new GVC(PUC.NF(parent, id));
        }

        /// <summary>
        /// A path placed beside owner (owner must have a parent node), before it or after it.
        /// </summary>
        public static GVC HE(VCD owner, string id, bool before)
        {
            return new GVC(PUC.NF(owner, id, before));
        }

        /// <summary>Starts the figure afresh: no segments, the pen at the origin.</summary>
        public void EF()
        {
            path.VG();
        }

        public void TC(double x, double y, bool absolute)
        {
            path.SD(x, y, absolute);
        }

        public void HF(double x, double y, bool absolute)
        {
            path.YG(x, y, absolute);
        }

        public void JF(double controlX, double controlY, double x, double y, bool absolute)
        {
            path.AH(controlX, controlY, x, y, absolute);
        }

        public void CubicTo(double control1X, double control1Y, double control2X, double control2Y, double x, double y, bool absolute)
        {
            path.ZG(control1X, control1Y, control2X, control2Y, x, y, absolute);
        }

        public void KF(double radiusX, double radiusY, double rotation, bool largeArc, bool counterClockwise, double x, double y, bool absolute)
        {
            path.BH(radiusX, radiusY, rotation, largeArc, counterClockwise, x, y, absolute);
        }

        /// <summary>
        /// Puts the segments under the shape's transform; true only when every segment took it (PUC.XG).
        /// </summary>
        public bool GF(Transform transform)
        {
            path.IsClosed = IsClosed;
            return path.XG(transform);
        }

        /// <summary>Measures the figure: the element's box is the segments' bounds, stroke included (PUC.PD).</summary>
        public void FF()
        {
            path.PD();
            BoundingBox.F = path.BoundingBox.F;
            BoundingBox.G = path.BoundingBox.G;
            BoundingBox.H = path.BoundingBox.H;
            BoundingBox.I = path.BoundingBox.I;
        }

        /// <summary>Writes the segments out as the element's path data, closed when IsClosed (PUC.WG).</summary>
        public void QC()
        {
            path.IsClosed = IsClosed;
            path.WG();
        }

        /// <summary>
        /// A copy in the target document: the Word build's copy of the path (with copies of its segments, PUC.ND),
        /// with this element's attributes and box.
        /// </summary>
        public override NopiElement Clone(JWD target)
        {
            GVC copy = new GVC((PUC)path.ND(target));
            copy.IsClosed = IsClosed;
            copy.BoundingBox.F = BoundingBox.F;
            copy.BoundingBox.G = BoundingBox.G;
            copy.BoundingBox.H = BoundingBox.H;
            copy.BoundingBox.I = BoundingBox.I;
            return copy;
        }
    }
}
