/*
 * YQC builds the outline of another shape. U registers three formulas. T registers thirty-eight
 * more, reads the coordinates it needs and returns one closed, normally filled path; unlike XQC it
 * sets no text rectangle. The outline traces the four sides in turn, with a two-point JF segment
 * at each corner. Each side also detours to one of the points t1 to t4, placed between its cd1 and
 * cd2 positions.
 */
using System.Collections.Generic;
using System.Windows.Media;
using DocumentFormat.OpenXml.Drawing;

namespace A
{
    internal class YQC : CNC
    {
        public YQC(YUC boundingBox, System.Windows.Media.Transform shapeTransform, AdjustValueList adjustValueList, ZYC context)
            : base(boundingBox, shapeTransform, adjustValueList, context)
        {
        }

        protected override void U()
        {
            Formula.D(JZC.B(1540), JZC.B(6852));
            Formula.D(JZC.B(1568), JZC.B(6873));
            Formula.D(JZC.B(1577), JZC.B(11651));
        }

        protected override ICollection<NopiPathItem> T(ICollection<NopiElement> definitions)
        {
            Formula.D(JZC.B(6892), JZC.B(5723));
            Formula.D(JZC.B(6903), JZC.B(6914));
            Formula.D(JZC.B(6947), JZC.B(6956));
            Formula.D(JZC.B(6983), JZC.B(6992));
            Formula.D(JZC.B(7079), JZC.B(7084));
            Formula.D(JZC.B(7109), JZC.B(7116));
            Formula.D(JZC.B(7135), JZC.B(7142));
            Formula.D(JZC.B(7155), JZC.B(7160));
            Formula.D(JZC.B(7185), JZC.B(7192));
            Formula.D(JZC.B(7217), JZC.B(7224));
            Formula.D(JZC.B(1772), JZC.B(7251));
            Formula.D(JZC.B(1900), JZC.B(7274));
            Formula.D(JZC.B(7297), JZC.B(7304));
            Formula.D(JZC.B(7329), JZC.B(7336));
            Formula.D(JZC.B(1700), JZC.B(7363));
            Formula.D(JZC.B(1994), JZC.B(7386));
            Formula.D(JZC.B(4796), JZC.B(7409));
            Formula.D(JZC.B(7440), JZC.B(7445));
            Formula.D(JZC.B(4851), JZC.B(7466));
            Formula.D(JZC.B(7499), JZC.B(7504));
            Formula.D(JZC.B(7527), JZC.B(7532));
            Formula.D(JZC.B(7563), JZC.B(7568));
            Formula.D(JZC.B(7589), JZC.B(7594));
            Formula.D(JZC.B(7627), JZC.B(7632));
            Formula.D(JZC.B(7655), JZC.B(7660));
            Formula.D(JZC.B(7693), JZC.B(7698));
            Formula.D(JZC.B(7721), JZC.B(7726));
            Formula.D(JZC.B(7757), JZC.B(7762));
            Formula.D(JZC.B(7783), JZC.B(7788));
            Formula.D(JZC.B(7821), JZC.B(7826));
            Formula.D(JZC.B(7849), JZC.B(7854));
            Formula.D(JZC.B(7885), JZC.B(7890));
            Formula.D(JZC.B(11670), JZC.B(11675));
            Formula.D(JZC.B(11710), JZC.B(11715));
            Formula.D(JZC.B(11734), JZC.B(11739));
            Formula.D(JZC.B(1388), JZC.B(11758));
            Formula.D(JZC.B(1416), JZC.B(11795));
            Formula.D(JZC.B(1472), JZC.B(11814));

            // The value a comes raw from Formula.E, while x1 and y1 pass the same formula through
            // X and Y. a is subtracted directly from adj2 and from ay2 to give the endpoints of
            // the bottom corners.
            double a = Formula.E(JZC.B(11670));
            double adj1 = X(JZC.B(1515));
            double ay1 = Y(JZC.B(1113));
            double adj2 = X(JZC.B(1518));
            double ay2 = Y(JZC.B(2094));
            double x1 = X(JZC.B(11670));
            double y1 = Y(JZC.B(11670));
            double x11 = X(JZC.B(11710));
            double cd1x = X(JZC.B(1772));
            double cd1y = Y(JZC.B(1700));
            double t1X1 = X(JZC.B(7499));
            double t1Y1 = Y(JZC.B(7757));
            double cd2x = X(JZC.B(1900));
            double cd2y = Y(JZC.B(1994));
            double t2X1 = X(JZC.B(7563));
            double t2Y1 = Y(JZC.B(7821));
            double t3X1 = X(JZC.B(7627));
            double t3Y1 = Y(JZC.B(7885));
            double t4X1 = X(JZC.B(7440));
            double t4Y1 = Y(JZC.B(7693));
            double y111 = Y(JZC.B(11734));

            GVC path = GVC.HE(Shape.BindingElement, JZC.B(11833));
            path.IsClosed = true;
            path.EF();

            // Starting at (adj1, y1), a JF corner reaches (x1, ay1). The top side then runs
            // through (cd1x, ay1), the t1 point, (cd2x, ay1) and (x11, ay1). The top-right corner
            // ends at (adj2, y1).
            path.TC(adj1, y1, true);
            path.JF(adj1, ay1, x1, ay1, true);
            path.HF(cd1x, ay1, true);
            path.HF(t1X1, t1Y1, true);
            path.HF(cd2x, ay1, true);
            path.HF(x11, ay1, true);
            path.JF(adj2, ay1, adj2, y1, true);
            // The right side follows the adj2 column through the t2 point to (adj2, y111). The
            // bottom-right corner ends at (adj2 - a, ay2).
            path.HF(adj2, cd1y, true);
            path.HF(t2X1, t2Y1, true);
            path.HF(adj2, cd2y, true);
            path.HF(adj2, y111, true);
            path.JF(adj2, ay2, adj2 - a, ay2, true);
            // The bottom side runs from cd2x back to x1 through the t3 point. The bottom-left
            // corner ends at (adj1, ay2 - a).
            path.HF(cd2x, ay2, true);
            path.HF(t3X1, t3Y1, true);
            path.HF(cd1x, ay2, true);
            path.HF(x1, ay2, true);
            path.JF(adj1, ay2, adj1, ay2 - a, true);
            // The left side follows the adj1 column through the t4 point to (adj1, cd1y). IsClosed
            // then joins it back to the start at (adj1, y1).
            path.HF(adj1, cd2y, true);
            path.HF(t4X1, t4Y1, true);
            path.HF(adj1, cd1y, true);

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
