// Written from its callers (part 186): no file of the part holds this class. It is the preset geometry
// builder NYC.A hands out for a bent-up arrow (bentUpArrow). The readable build of the preset builders left
// out of the build (Drarivan/ImagingSlocx) holds its rules under another name:
// EllipsePowerPointToPresentationConverter draws no ellipse but a closed nine-point outline, a foot along the
// bottom bent up into an arrow head at the top, from three adjust values of one default, which is the bent-up
// arrow. Its guides are read from the part's hidden string table at the offsets that copy names; they are
// ported here member for member over CNC.
namespace A
{
    using System.Collections.Generic;

    internal class ENC : CNC
    {
        public ENC(YUC shape, System.Windows.Media.Transform transform, DocumentFormat.OpenXml.Drawing.AdjustValueList adjustValues, ZYC settings) : base(shape, transform, adjustValues, settings)
        {
        }

        /// <summary>
        /// These run before the adjust list is read, so an adjust entry with the same name is
        /// registered after them.
        /// </summary>
        protected override void U()
        {
            this.Formula.D(JZC.B(1540), JZC.B(1549));
            this.Formula.D(JZC.B(1568), JZC.B(1549));
            this.Formula.D(JZC.B(1577), JZC.B(1549));
        }

        protected override ICollection<NopiPathItem> T(ICollection<NopiElement> handles)
        {
            this.Formula.D(JZC.B(1586), JZC.B(1591));
            this.Formula.D(JZC.B(1624), JZC.B(1629));
            this.Formula.D(JZC.B(1662), JZC.B(1667));
            this.Formula.D(JZC.B(1700), JZC.B(1705));
            this.Formula.D(JZC.B(1736), JZC.B(1743));
            this.Formula.D(JZC.B(1772), JZC.B(1777));
            this.Formula.D(JZC.B(1798), JZC.B(1805));
            this.Formula.D(JZC.B(1836), JZC.B(1841));
            this.Formula.D(JZC.B(1862), JZC.B(1869));
            this.Formula.D(JZC.B(1900), JZC.B(1905));
            this.Formula.D(JZC.B(1928), JZC.B(1933));
            this.Formula.D(JZC.B(1956), JZC.B(1963));
            this.Formula.D(JZC.B(1994), JZC.B(1999));
            this.Formula.D(JZC.B(2020), JZC.B(2025));
            this.Formula.D(JZC.B(2044), JZC.B(2049));
            this.Formula.D(JZC.B(2068), JZC.B(2075));

            GVC path = GVC.HE(this.Shape.BindingElement, JZC.B(2097));
            path.IsClosed = true;
            path.EF();

            double left = this.X(JZC.B(1515));
            double cx = this.X(JZC.B(1518));
            double right = this.X(JZC.B(1772));
            double right2 = this.X(JZC.B(1836));
            double right3 = this.X(JZC.B(1900));
            double cx2SAdj = this.X(JZC.B(1928));
            double cy = this.Y(JZC.B(1113));
            double top = this.Y(JZC.B(1700));
            double bottom = this.Y(JZC.B(1994));
            double bottom2 = this.Y(JZC.B(2094));
            // The text insets are measured from each edge of the shape box: left and top from the
            // top-left corner, right and bottom subtracted from the width and height.
            this.V.Left = this.Formula.E(JZC.B(1515));
            this.V.Top = this.Formula.E(JZC.B(1994));
            this.V.Right = this.Width - this.Formula.E(JZC.B(1928));
            this.V.Bottom = this.Height - this.Formula.E(JZC.B(2094));

            path.TC(left, bottom, true);
            path.HF(right3, bottom, true);
            path.HF(right3, top, true);
            path.HF(right, top, true);
            path.HF(right2, cy, true);
            path.HF(cx, top, true);
            path.HF(cx2SAdj, top, true);
            path.HF(cx2SAdj, bottom2, true);
            path.HF(left, bottom2, true);
            path.GF(this.ShapeTransform);
            path.FF();
            path.QC();

            List<NopiPathItem> paths = new List<NopiPathItem>(1);
            paths.Add(new NopiPathItem(path, true, DocumentFormat.OpenXml.Drawing.PathFillModeValues.Norm));
            return paths;
        }
    }
}
