/*
 * XQC builds the outline of one shape. U registers two formulas. T registers eleven more, reads
 * the coordinates they yield, sets the text rectangle V and returns one closed, normally filled
 * path. X, Y and Formula.E read formulas by name, so the definitions come first in each method.
 */
using System.Collections.Generic;
using System.Windows.Media;
using DocumentFormat.OpenXml.Drawing;

namespace A
{
    internal class XQC : CNC
    {
        public XQC(YUC boundingBox, System.Windows.Media.Transform shapeTransform, AdjustValueList adjustValueList, ZYC context)
            : base(boundingBox, shapeTransform, adjustValueList, context)
        {
        }

        protected override void U()
        {
            Formula.D(JZC.B(1540), JZC.B(5704));
            Formula.D(JZC.B(1568), JZC.B(5704));
        }

        protected override ICollection<NopiPathItem> T(ICollection<NopiElement> definitions)
        {
            Formula.D(JZC.B(7944), JZC.B(8237));
            Formula.D(JZC.B(1586), JZC.B(7988));
            Formula.D(JZC.B(1624), JZC.B(8023));
            Formula.D(JZC.B(1994), JZC.B(1805));
            Formula.D(JZC.B(2044), JZC.B(11538));
            Formula.D(JZC.B(1736), JZC.B(8088));
            Formula.D(JZC.B(1772), JZC.B(8117));
            Formula.D(JZC.B(1900), JZC.B(8140));
            Formula.D(JZC.B(8060), JZC.B(11557));
            Formula.D(JZC.B(1700), JZC.B(11582));
            Formula.D(JZC.B(5470), JZC.B(11605));

            double adj1 = X(JZC.B(1515));
            double adj2 = X(JZC.B(1518));
            double ay1 = Y(JZC.B(1113));
            double ay2 = Y(JZC.B(2094));
            double cd1x = X(JZC.B(1772));
            double cd2x = X(JZC.B(1900));
            double cd1y = Y(JZC.B(1994));
            double cd2y = Y(JZC.B(2044));
            double t34xadj2 = X(JZC.B(8213));

            // Left and top are formula values taken as they are. Right and bottom subtract a
            // formula value from the shape's width and height, so those two formulas give
            // distances in from the right and bottom edges.
            V.Left = Formula.E(JZC.B(1772));
            V.Top = Formula.E(JZC.B(1700));
            V.Right = Width - Formula.E(JZC.B(1900));
            V.Bottom = Height - Formula.E(JZC.B(5470));

            GVC path = GVC.HE(Shape.BindingElement, JZC.B(11628));
            path.IsClosed = true;
            path.EF();

            // The outline has ten vertices, one move and nine lines: (adj1, cd1y), (t34xadj2,
            // ay1), (adj2, cd1y), (cd2x, cd1y), (cd2x, cd2y), (adj2, cd2y), (t34xadj2, ay2),
            // (adj1, cd2y), (cd1x, cd2y) and (cd1x, cd1y). IsClosed joins the last vertex back to
            // the first.
            path.TC(adj1, cd1y, true);
            path.HF(t34xadj2, ay1, true);
            path.HF(adj2, cd1y, true);
            path.HF(cd2x, cd1y, true);
            path.HF(cd2x, cd2y, true);
            path.HF(adj2, cd2y, true);
            path.HF(t34xadj2, ay2, true);
            path.HF(adj1, cd2y, true);
            path.HF(cd1x, cd2y, true);
            path.HF(cd1x, cd1y, true);

            bool stop = path.GF(ShapeTransform);

            path.FF();
            path.QC();

            NopiPathItem segment = new NopiPathItem(path, true, global::DocumentFormat.OpenXml.Drawing.PathFillModeValues.Norm);
            List<NopiPathItem> segments = new List<NopiPathItem>(1);
            segments.Add(segment);
            return segments;
        }
    }
}
