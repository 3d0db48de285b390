/*
 * Builds a down-pointing arrow as one closed GVC path with Norm fill. U makes two Formula.D calls,
 * and both pass JZC.B(5704) as the second argument. T makes its own Formula.D calls, reads
 * coordinates through X, Y and Formula.E, fills in the V rectangle and traces seven points. It
 * then returns the path as a single NopiPathItem.
 */
namespace Drarivan.ImageGearFormats
{
    // Arrow pointing down.
    internal class UPC : CNC
    {
        #region Public Methods

        /// <summary>
        /// Passes all four arguments straight to the CNC base; UPC keeps no state of its own.
        /// </summary>
        public UPC(YUC converter, System.Windows.Media.Transform transform, DocumentFormat.OpenXml.Drawing.AdjustValueList list, ZYC adjust)
            : base(converter, transform, list, adjust)
        {
        }

        #endregion

        #region Protected Methods

        protected override void U()
        {
            // These are the adjust defaults; T reads them through the guide formulas
            // below.
            Formula.D(JZC.B(1540), JZC.B(5704));
            Formula.D(JZC.B(1568), JZC.B(5704));
        }

        protected override System.Collections.Generic.ICollection<NopiPathItem> T(System.Collections.Generic.ICollection<NopiElement> sourceContours)
        {
            // The guides are defined again on every T call, so the current adjust
            // values and size are used each time the path is built.
            Formula.D(JZC.B(7944), JZC.B(7959));
            Formula.D(JZC.B(1586), JZC.B(7988));
            Formula.D(JZC.B(1624), JZC.B(8023));
            Formula.D(JZC.B(8060), JZC.B(1805));
            Formula.D(JZC.B(1700), JZC.B(8067));
            Formula.D(JZC.B(1736), JZC.B(8088));
            Formula.D(JZC.B(1772), JZC.B(8117));
            Formula.D(JZC.B(1900), JZC.B(8140));
            Formula.D(JZC.B(1956), JZC.B(8163));
            Formula.D(JZC.B(1994), JZC.B(8190));
            // l and r come from X while t and b come from Y; x3, used only for the last point, is
            // read from a key that has no Formula.D call in this file.
            double l = X(JZC.B(1515));
            double r = X(JZC.B(1518));
            double t = Y(JZC.B(1113));
            double b = Y(JZC.B(2094));
            double x1 = X(JZC.B(1772));
            double y1 = Y(JZC.B(1700));
            double x2 = X(JZC.B(1900));
            double x3 = X(JZC.B(8213));
            // Left and Top take values directly, but Right and Bottom are Width and Height minus a
            // value. For example, Width 100 and a value of 30 give Right 70.
            V.Left = Formula.E(JZC.B(1772));
            V.Top = Formula.E(JZC.B(1113));
            V.Right = Width - Formula.E(JZC.B(1900));
            V.Bottom = Height - Formula.E(JZC.B(1994));
            // The outline starts at (l, y1), runs to x1 and up to t, crosses to x2, returns to y1,
            // goes out to r and ends at (x3, b). IsClosed is set before any point is added.
            GVC hLine0 = GVC.HE(Shape.BindingElement, JZC.B(8218));
            hLine0.IsClosed = true;
            hLine0.EF();
            hLine0.TC(l, y1, true);
            hLine0.HF(x1, y1, true);
            hLine0.HF(x1, t, true);
            hLine0.HF(x2, t, true);
            hLine0.HF(x2, y1, true);
            hLine0.HF(r, y1, true);
            hLine0.HF(x3, b, true);
            // ShapeTransform goes to GF only after the last point, and FF and QC follow in that
            // order, as in every path of these shapes.
            hLine0.GF(ShapeTransform);
            hLine0.FF();
            hLine0.QC();

            // Shape pieces in order from back to front.
            NopiPathItem classic = new NopiPathItem(hLine0, true, DocumentFormat.OpenXml.Drawing.PathFillModeValues.Norm);

            // The capacity of 1 matches the one item returned.
            System.Collections.Generic.List<NopiPathItem> shapes = new System.Collections.Generic.List<NopiPathItem>(1);
            shapes.Add(classic);

            return shapes;
        }

        #endregion
    }
}
