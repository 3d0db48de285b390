/*
 * Builds a right-pointing curved arrow from three GVC paths, returned back to front. U makes three
 * Formula.D calls. T makes 41 Formula.D calls, reads shared coordinates, and takes one angle from
 * Z. It then builds two closed decoration paths, one with Norm fill and one with DarkenLess fill.
 * A third path, not marked IsClosed and with fill None, retraces both outlines. Every KF call gets
 * the same radiusX, radiusY and angle; they differ only in the direction flag and end point.
 */
namespace Drarivan.ImageGearFormats
{
    // Curved arrow pointing right.
    internal class VPC : CNC
    {
        #region Public Methods

        /// <summary>
        /// Passes all four arguments straight to the CNC base; VPC keeps no state of its own.
        /// </summary>
        public VPC(YUC converter, System.Windows.Media.Transform transform, DocumentFormat.OpenXml.Drawing.AdjustValueList list, ZYC adjust)
            : base(converter, transform, list, adjust)
        {
        }

        #endregion

        #region Protected Methods

        protected override void U()
        {
            // The first and third calls share JZC.B(1549) as the second argument, unlike UPC,
            // where both calls use JZC.B(5704).
            Formula.D(JZC.B(1540), JZC.B(1549));
            Formula.D(JZC.B(1568), JZC.B(5704));
            Formula.D(JZC.B(1577), JZC.B(1549));
        }

        protected override System.Collections.Generic.ICollection<NopiPathItem> T(System.Collections.Generic.ICollection<NopiElement> sourceContours)
        {
            // These calls all run before the X, Y and Formula.E reads below, and several of those
            // reads use keys passed here as first arguments, such as JZC.B(1772) for x1 and
            // JZC.B(9003) for x2.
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
            Formula.D(JZC.B(1772), JZC.B(8876));
            Formula.D(JZC.B(8895), JZC.B(8906));
            Formula.D(JZC.B(8925), JZC.B(8936));
            Formula.D(JZC.B(8965), JZC.B(8978));
            Formula.D(JZC.B(9003), JZC.B(9008));
            Formula.D(JZC.B(9029), JZC.B(9034));
            Formula.D(JZC.B(9055), JZC.B(9062));
            Formula.D(JZC.B(9081), JZC.B(9092));
            Formula.D(JZC.B(9115), JZC.B(9128));
            Formula.D(JZC.B(9157), JZC.B(9170));
            Formula.D(JZC.B(9199), JZC.B(9212));
            double l = X(JZC.B(1515));
            double r = X(JZC.B(1518));
            double t = Y(JZC.B(1113));
            // radiusX and radiusY are read once and passed, with angle from Z(), to every KF call
            // in all three paths.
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
            // vLine0 starts at (l, y7) and takes a KF with the negated direction flag to (x1, y3).
            // Straight HF points then run through (x1, y2), the point at (r, y4), (x1, y6) and
            // (x1, y5). A KF with the plain flag ends it at (l, y1).
            GVC vLine0 = GVC.HE(Shape.BindingElement, JZC.B(9249));
            vLine0.IsClosed = true;
            vLine0.EF();
            vLine0.TC(l, y7, true);
            // The KF calls here and at the end of vLine0 pass opposite direction flags,
            // !IsCounterClockWise and IsCounterClockWise, so the two curved edges bend the
            // opposite way relative to each other.
            vLine0.KF(radiusX, radiusY, angle, false, !IsCounterClockWise, x1, y3, true);
            vLine0.HF(x1, y2, true);
            vLine0.HF(r, y4, true);
            vLine0.HF(x1, y6, true);
            vLine0.HF(x1, y5, true);
            vLine0.KF(radiusX, radiusY, angle, false, IsCounterClockWise, l, y1, true);
            vLine0.GF(ShapeTransform);
            vLine0.FF();
            vLine0.QC();
            // vLine1 starts at (r, y8) and uses only KF segments: the negated flag to (x2, y9),
            // then the plain flag to (l, y7) and on to (r, t).
            GVC vLine1 = GVC.HE(Shape.BindingElement, JZC.B(9284));
            vLine1.IsClosed = true;
            vLine1.EF();
            vLine1.TC(r, y8, true);
            vLine1.KF(radiusX, radiusY, angle, false, !IsCounterClockWise, x2, y9, true);
            vLine1.KF(radiusX, radiusY, angle, false, IsCounterClockWise, l, y7, true);
            vLine1.KF(radiusX, radiusY, angle, false, IsCounterClockWise, r, t, true);
            vLine1.GF(ShapeTransform);
            vLine1.FF();
            vLine1.QC();
            // vLine2 repeats vLine0 from (l, y7) to (l, y1) and steps back to (l, y7). It then
            // takes vLine1's last KF to (r, t), a straight HF to (r, y8) and vLine1's first KF to
            // (x2, y9). As a result, one stroke covers both outlines.
            GVC vLine2 = GVC.HE(Shape.BindingElement, JZC.B(9319));
            vLine2.EF();
            vLine2.TC(l, y7, true);
            vLine2.KF(radiusX, radiusY, angle, false, !IsCounterClockWise, x1, y3, true);
            vLine2.HF(x1, y2, true);
            vLine2.HF(r, y4, true);
            vLine2.HF(x1, y6, true);
            vLine2.HF(x1, y5, true);
            vLine2.KF(radiusX, radiusY, angle, false, IsCounterClockWise, l, y1, true);
            vLine2.HF(l, y7, true);
            vLine2.KF(radiusX, radiusY, angle, false, IsCounterClockWise, r, t, true);
            vLine2.HF(r, y8, true);
            vLine2.KF(radiusX, radiusY, angle, false, !IsCounterClockWise, x2, y9, true);
            vLine2.GF(ShapeTransform);
            vLine2.FF();
            vLine2.QC();

            // Shape pieces in order from back to front.
            NopiPathItem decoration1 = new NopiPathItem(vLine0, false, DocumentFormat.OpenXml.Drawing.PathFillModeValues.Norm);
            NopiPathItem decoration2 = new NopiPathItem(vLine1, false, DocumentFormat.OpenXml.Drawing.PathFillModeValues.DarkenLess);
            NopiPathItem classic = new NopiPathItem(vLine2, true, DocumentFormat.OpenXml.Drawing.PathFillModeValues.None); // Shouldn't have filled in it to allow the stroke on the top of the shape.

            // The capacity of 3 matches the three items, which are added in back-to-front order.
            System.Collections.Generic.List<NopiPathItem> shapes = new System.Collections.Generic.List<NopiPathItem>(3);
            shapes.Add(decoration1);
            shapes.Add(decoration2);
            shapes.Add(classic);

            return shapes;
        }

        #endregion
    }
}
