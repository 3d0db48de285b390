/*
 * Builds a left-pointing curved arrow with the same structure as VPC: two closed decoration paths
 * with Norm and DarkenLess fill, and a third path with fill None, not marked IsClosed, that
 * retraces both. U is identical to VPC's. The guide list and coordinate reads are nearly the same
 * as VPC's. The difference lies in which points each path visits and in a few guide definitions,
 * so the curve and the point at l sit on the opposite side.
 */
namespace Drarivan.ImageGearFormats
{
    // Curved arrow pointing left.
    internal class WPC : CNC
    {
        #region Public Methods

        /// <summary>
        /// Passes all four arguments straight to the CNC base; WPC keeps no state of its own.
        /// </summary>
        public WPC(YUC converter, System.Windows.Media.Transform transform, DocumentFormat.OpenXml.Drawing.AdjustValueList list, ZYC adjust)
            : base(converter, transform, list, adjust)
        {
        }

        #endregion

        #region Protected Methods

        protected override void U()
        {
            // This is the same three-call default list as VPC, so both curved arrows start from
            // identical adjust values.
            Formula.D(JZC.B(1540), JZC.B(1549));
            Formula.D(JZC.B(1568), JZC.B(5704));
            Formula.D(JZC.B(1577), JZC.B(1549));
        }

        protected override System.Collections.Generic.ICollection<NopiPathItem> T(System.Collections.Generic.ICollection<NopiElement> sourceContours)
        {
            // The list matches VPC's, with two differences. The entry keyed by JZC.B(8925) is
            // absent. The entries keyed by JZC.B(1772), JZC.B(9003), JZC.B(9115), JZC.B(9157) and
            // JZC.B(9199) take different second arguments. The first two of those keys are later
            // read for x1 and x2.
            Formula.D(JZC.B(7944), JZC.B(8237));
            Formula.D(JZC.B(1624), JZC.B(8023));
            Formula.D(JZC.B(1586), JZC.B(8264));
            Formula.D(JZC.B(8291), JZC.B(1963));
            Formula.D(JZC.B(8296), JZC.B(1805));
            Formula.D(JZC.B(8301), JZC.B(8306));
            Formula.D(JZC.B(8327), JZC.B(8332));
            Formula.D(JZC.B(8355), JZC.B(8360));
            Formula.D(JZC.B(8379), JZC.B(8384));
            Formula.D(JZC.B(8405), JZC.B(8410));
            Formula.D(JZC.B(8431), JZC.B(8438));
            Formula.D(JZC.B(8459), JZC.B(8466));
            Formula.D(JZC.B(1312), JZC.B(8483));
            Formula.D(JZC.B(5309), JZC.B(8506));
            Formula.D(JZC.B(1662), JZC.B(5363));
            Formula.D(JZC.B(8539), JZC.B(1705));
            Formula.D(JZC.B(2044), JZC.B(8544));
            Formula.D(JZC.B(8565), JZC.B(8570));
            Formula.D(JZC.B(8587), JZC.B(8592));
            Formula.D(JZC.B(8613), JZC.B(8618));
            Formula.D(JZC.B(8639), JZC.B(8644));
            Formula.D(JZC.B(7049), JZC.B(8659));
            Formula.D(JZC.B(5570), JZC.B(8680));
            Formula.D(JZC.B(8701), JZC.B(8706));
            Formula.D(JZC.B(8727), JZC.B(8732));
            Formula.D(JZC.B(8753), JZC.B(8758));
            Formula.D(JZC.B(5470), JZC.B(8777));
            Formula.D(JZC.B(8798), JZC.B(8803));
            Formula.D(JZC.B(8824), JZC.B(8831));
            Formula.D(JZC.B(8850), JZC.B(8855));
            Formula.D(JZC.B(1772), JZC.B(9354));
            Formula.D(JZC.B(8895), JZC.B(8906));
            Formula.D(JZC.B(8965), JZC.B(8978));
            Formula.D(JZC.B(9003), JZC.B(9373));
            Formula.D(JZC.B(9029), JZC.B(9034));
            Formula.D(JZC.B(9055), JZC.B(9062));
            Formula.D(JZC.B(9081), JZC.B(9092));
            Formula.D(JZC.B(9115), JZC.B(9394));
            Formula.D(JZC.B(9157), JZC.B(9427));
            Formula.D(JZC.B(9199), JZC.B(9460));
            // These reads use exactly the same keys as VPC, so any change to the shared guide
            // meaning has to be made in both files.
            double l = X(JZC.B(1515));
            double r = X(JZC.B(1518));
            double t = Y(JZC.B(1113));
            double radiusX = Formula.E(JZC.B(9241));
            double radiusY = Formula.E(JZC.B(9244));
            double x1 = X(JZC.B(1772));
            double y1 = Y(JZC.B(2044));
            double y2 = Y(JZC.B(5470));
            double y3 = Y(JZC.B(5570));
            double y4 = Y(JZC.B(8850));
            double y5 = Y(JZC.B(8701));
            double y6 = Y(JZC.B(8798));
            double y7 = Y(JZC.B(9244));
            double y8 = Y(JZC.B(8291));
            double x2 = X(JZC.B(9003));
            double y9 = Y(JZC.B(9029));
            double angle = Z();
            // vLine0 starts at (l, y4) and runs straight to (x1, y2) and (x1, y3). A negated-flag
            // KF reaches (x2, y9), and plain-flag KF calls continue to (r, y1) and (x1, y5). It
            // ends with an HF to (x1, y6).
            GVC vLine0 = GVC.HE(Shape.BindingElement, JZC.B(9485));
            vLine0.IsClosed = true;
            vLine0.EF();
            vLine0.TC(l, y4, true);
            vLine0.HF(x1, y2, true);
            vLine0.HF(x1, y3, true);
            vLine0.KF(radiusX, radiusY, angle, false, !IsCounterClockWise, x2, y9, true);
            vLine0.KF(radiusX, radiusY, angle, false, IsCounterClockWise, r, y1, true);
            vLine0.KF(radiusX, radiusY, angle, false, IsCounterClockWise, x1, y5, true);
            vLine0.HF(x1, y6, true);
            vLine0.GF(ShapeTransform);
            vLine0.FF();
            vLine0.QC();
            // vLine1 starts at (r, y1) and takes a negated-flag KF to (l, y8). A straight HF goes
            // up to (l, t), and a plain-flag KF goes back to (r, y7). Unlike VPC's vLine1, it
            // contains one straight segment.
            GVC vLine1 = GVC.HE(Shape.BindingElement, JZC.B(9518));
            vLine1.IsClosed = true;
            vLine1.EF();
            vLine1.TC(r, y1, true);
            vLine1.KF(radiusX, radiusY, angle, false, !IsCounterClockWise, l, y8, true);
            vLine1.HF(l, t, true);
            vLine1.KF(radiusX, radiusY, angle, false, IsCounterClockWise, r, y7, true);
            vLine1.GF(ShapeTransform);
            vLine1.FF();
            vLine1.QC();
            // vLine2 repeats vLine1's points and steps back to (r, y1). It then walks vLine0's
            // outline from (r, y1) through (x1, y5), (x1, y6), (l, y4), (x1, y2) and (x1, y3) to
            // (x2, y9). This keeps each segment's direction flag as in the source path.
            GVC vLine2 = GVC.HE(Shape.BindingElement, JZC.B(9551));
            vLine2.EF();
            vLine2.TC(r, y1, true);
            vLine2.KF(radiusX, radiusY, angle, false, !IsCounterClockWise, l, y8, true);
            vLine2.HF(l, t, true);
            vLine2.KF(radiusX, radiusY, angle, false, IsCounterClockWise, r, y7, true);
            vLine2.HF(r, y1, true);
            vLine2.KF(radiusX, radiusY, angle, false, IsCounterClockWise, x1, y5, true);
            vLine2.HF(x1, y6, true);
            vLine2.HF(l, y4, true);
            vLine2.HF(x1, y2, true);
            vLine2.HF(x1, y3, true);
            vLine2.KF(radiusX, radiusY, angle, false, !IsCounterClockWise, x2, y9, true);
            vLine2.GF(ShapeTransform);
            vLine2.FF();
            vLine2.QC();

            // Shape pieces in order from back to front.
            NopiPathItem decoration1 = new NopiPathItem(vLine0, false, DocumentFormat.OpenXml.Drawing.PathFillModeValues.Norm);
            NopiPathItem decoration2 = new NopiPathItem(vLine1, false, DocumentFormat.OpenXml.Drawing.PathFillModeValues.DarkenLess);
            NopiPathItem classic = new NopiPathItem(vLine2, true, DocumentFormat.OpenXml.Drawing.PathFillModeValues.None); // Shouldn't have filled in it to allow the stroke on the top of the shape.

            // The capacity of 3 matches the three items, which are added back to front.
            System.Collections.Generic.List<NopiPathItem> shapes = new System.Collections.Generic.List<NopiPathItem>(3);
            shapes.Add(decoration1);
            shapes.Add(decoration2);
            shapes.Add(classic);

            return shapes;
        }

        #endregion
    }
}
