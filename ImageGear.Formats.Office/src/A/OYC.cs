/*
 * Draws the curved down-arrow preset (NYC.A creates it for CurvedDownArrow). U sets up three
 * formulas. T adds the guide formulas, reads them back as coordinates, and builds three GVC paths:
 * the filled arrow body, a shaded portion, and an outline that is stroked only. All formulas must
 * be added through Formula.D before the X, Y and Formula.E reads that use their names. Each path
 * is built in the same order of calls: HE, EF, the moves and segments, GF with the shape
 * transform, FF, then QC.
 */
using System.Collections.Generic;

namespace A
{
    internal class OYC : CNC
    {
        public OYC(YUC parent, System.Windows.Media.Transform transform, DocumentFormat.OpenXml.Drawing.AdjustValueList adjustValues, ZYC settings)
            : base(parent, transform, adjustValues, settings)
        {
        }

        protected override void U()
        {
            // Three Formula.D calls, run through the U override. Each pairs two strings from
            // JZC.B.
            Formula.D(JZC.B(1540), JZC.B(1549));
            Formula.D(JZC.B(1568), JZC.B(5704));
            Formula.D(JZC.B(1577), JZC.B(1549));
        }

        protected override System.Collections.Generic.ICollection<NopiPathItem> T(System.Collections.Generic.ICollection<NopiElement> elements)
        {
            // Formulae
            Formula.D(JZC.B(7944), JZC.B(12794));
            // Every formula is registered before any guide is read below, because the reads look
            // up names passed as first arguments here (12821, for instance, is read by both
            // Formula.E and X).
            Formula.D(JZC.B(1624), JZC.B(8023));
            Formula.D(JZC.B(1586), JZC.B(7988));
            Formula.D(JZC.B(8291), JZC.B(1963));
            Formula.D(JZC.B(8296), JZC.B(1805));
            Formula.D(JZC.B(8301), JZC.B(8306));
            Formula.D(JZC.B(12821), JZC.B(12826));
            Formula.D(JZC.B(8355), JZC.B(12849));
            Formula.D(JZC.B(8379), JZC.B(8384));
            Formula.D(JZC.B(8405), JZC.B(8410));
            Formula.D(JZC.B(8431), JZC.B(8438));
            Formula.D(JZC.B(8459), JZC.B(8466));
            Formula.D(JZC.B(1350), JZC.B(12868));
            Formula.D(JZC.B(5309), JZC.B(12891));
            Formula.D(JZC.B(1662), JZC.B(5363));
            Formula.D(JZC.B(8539), JZC.B(11675));
            Formula.D(JZC.B(1836), JZC.B(12924));
            Formula.D(JZC.B(8565), JZC.B(12945));
            Formula.D(JZC.B(8587), JZC.B(8592));
            Formula.D(JZC.B(8613), JZC.B(8618));
            Formula.D(JZC.B(8639), JZC.B(8644));
            Formula.D(JZC.B(7019), JZC.B(12962));
            Formula.D(JZC.B(5519), JZC.B(12983));
            Formula.D(JZC.B(13004), JZC.B(13009));
            Formula.D(JZC.B(8727), JZC.B(8732));
            Formula.D(JZC.B(8753), JZC.B(8758));
            Formula.D(JZC.B(1928), JZC.B(13030));
            Formula.D(JZC.B(13051), JZC.B(13056));
            Formula.D(JZC.B(8824), JZC.B(8831));
            Formula.D(JZC.B(13077), JZC.B(13082));
            Formula.D(JZC.B(1700), JZC.B(20937));
            Formula.D(JZC.B(8895), JZC.B(13122));
            Formula.D(JZC.B(8965), JZC.B(8978));
            Formula.D(JZC.B(9029), JZC.B(20956));
            Formula.D(JZC.B(9003), JZC.B(13162));
            Formula.D(JZC.B(9055), JZC.B(9062));
            Formula.D(JZC.B(9081), JZC.B(13183));
            Formula.D(JZC.B(8925), JZC.B(20977));
            Formula.D(JZC.B(13277), JZC.B(21008));
            Formula.D(JZC.B(9115), JZC.B(9128));
            Formula.D(JZC.B(9157), JZC.B(9170));

            // Guides
            double x1 = this.X(JZC.B(1515));
            double y1 = this.Y(JZC.B(1113));
            double y2 = this.Y(JZC.B(2094));
            // The same radius pair is used for every arc in all three paths, so they trace
            // matching curves.
            double radiusX = Formula.E(JZC.B(12821));
            double radiusY = Formula.E(JZC.B(13319));
            double x2 = this.X(JZC.B(1836));
            double x3 = this.X(JZC.B(1928));
            double x4 = this.X(JZC.B(5519));
            double x5 = this.X(JZC.B(13077));
            double x6 = this.X(JZC.B(13004));
            double x7 = this.X(JZC.B(13051));
            double y3 = this.Y(JZC.B(1700));

            // Points
            double x8 = this.X(JZC.B(12821));
            double x9 = this.X(JZC.B(8291));
            double x10 = this.X(JZC.B(9003));
            double y4 = this.Y(JZC.B(9029));

            // Others
            double rotation = this.Z();

            GVC arrowPath = GVC.HE(base.Shape.BindingElement, JZC.B(21039));
            // Closed path for the arrow body. It starts with TC at (x5, y2), runs line segments
            // through the arrow head, and uses two KF arcs whose direction flags are opposite, one
            // !IsCounterClockWise and one IsCounterClockWise.
            arrowPath.IsClosed = true;
            arrowPath.EF();
            arrowPath.TC(x5, y2, true);
            arrowPath.HF(x3, y3, true);
            arrowPath.HF(x4, y3, true);
            arrowPath.KF(radiusX, radiusY, rotation, false, !base.IsCounterClockWise, x8, y1, true);
            arrowPath.HF(x2, y1, true);
            arrowPath.KF(radiusX, radiusY, rotation, false, base.IsCounterClockWise, x6, y3, true);
            arrowPath.HF(x7, y3, true);
            bool arrowResult = arrowPath.GF(base.ShapeTransform);
            arrowPath.FF();
            arrowPath.QC();

            GVC shadePath = GVC.HE(base.Shape.BindingElement, JZC.B(21072));
            // Closed path for the shaded part. It starts and ends at (x10, y4) and combines three
            // arcs with one straight edge along y2.
            shadePath.IsClosed = true;
            shadePath.EF();
            shadePath.TC(x10, y4, true);
            shadePath.KF(radiusX, radiusY, rotation, false, !base.IsCounterClockWise, x9, y2, true);
            shadePath.HF(x1, y2, true);
            shadePath.KF(radiusX, radiusY, rotation, false, base.IsCounterClockWise, x8, y1, true);
            shadePath.KF(radiusX, radiusY, rotation, false, base.IsCounterClockWise, x10, y4, true);
            shadePath.GF(base.ShapeTransform);
            shadePath.FF();
            shadePath.QC();

            // Not marked closed. It retraces the shade path's edges and then the arrow body's
            // edges as one continuous stroke, ending on an arc back to (x8, y1).
            GVC outlinePath = GVC.HE(base.Shape.BindingElement, JZC.B(21105));
            outlinePath.EF();
            outlinePath.TC(x10, y4, true);
            outlinePath.KF(radiusX, radiusY, rotation, false, !base.IsCounterClockWise, x9, y2, true);
            outlinePath.HF(x1, y2, true);
            outlinePath.KF(radiusX, radiusY, rotation, false, base.IsCounterClockWise, x8, y1, true);
            outlinePath.HF(x2, y1, true);
            outlinePath.KF(radiusX, radiusY, rotation, false, base.IsCounterClockWise, x6, y3, true);
            outlinePath.HF(x7, y3, true);
            outlinePath.HF(x5, y2, true);
            outlinePath.HF(x3, y3, true);
            outlinePath.HF(x4, y3, true);
            outlinePath.KF(radiusX, radiusY, rotation, false, !base.IsCounterClockWise, x8, y1, true);
            bool outlineResult = outlinePath.GF(base.ShapeTransform);
            outlinePath.FF();
            outlinePath.QC();

            NopiPathItem arrowFigure = new NopiPathItem(arrowPath, false, DocumentFormat.OpenXml.Drawing.PathFillModeValues.Norm);
            // DarkenLess makes the shaded part's fill slightly darker than the Norm fill of the
            // body. The outline uses None, so it is stroked but not filled.
            NopiPathItem shadeFigure = new NopiPathItem(shadePath, false, DocumentFormat.OpenXml.Drawing.PathFillModeValues.DarkenLess);
            NopiPathItem outlineFigure = new NopiPathItem(outlinePath, true, DocumentFormat.OpenXml.Drawing.PathFillModeValues.None);
            // Returned in a fixed order: body, shade, outline.
            System.Collections.Generic.List<NopiPathItem> figures = new System.Collections.Generic.List<NopiPathItem>(3);
            figures.Add(arrowFigure);
            figures.Add(shadeFigure);
            figures.Add(outlineFigure);
            return figures;
        }
    }
}
