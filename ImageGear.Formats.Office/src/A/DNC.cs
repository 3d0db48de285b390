// Written from its callers (part 186): no file of the part holds this class. It is the preset geometry
// builder NYC.A hands out for an ellipse (ellipse). The readable build of the preset builders left out of the
// build (Drarivan/ImagingSlocx) holds its rules under another name: DecagonPowerPointToPresentationConverter
// draws no ten-sided figure but two arcs from the box's left edge to its right edge and back, with the
// half width and half height as radii, which is an ellipse (and the copy named for an ellipse draws a
// nine-point bent outline, the bent-up arrow ENC). Its guides are read from the part's hidden string table
// at the offsets that copy names; they are ported here member for member over CNC.
namespace A
{
    using System.Collections.Generic;

    internal class DNC : CNC
    {
        public DNC(YUC shape, System.Windows.Media.Transform transform, DocumentFormat.OpenXml.Drawing.AdjustValueList adjustValues, ZYC settings) : base(shape, transform, adjustValues, settings)
        {
        }

        protected override ICollection<NopiPathItem> T(ICollection<NopiElement> handles)
        {
            this.Formula.D(JZC.B(1312), JZC.B(1319));
            this.Formula.D(JZC.B(1350), JZC.B(1357));
            this.Formula.D(JZC.B(1388), JZC.B(1393));
            this.Formula.D(JZC.B(1416), JZC.B(1421));
            this.Formula.D(JZC.B(1444), JZC.B(1449));
            this.Formula.D(JZC.B(1472), JZC.B(1477));

            GVC path = GVC.HE(this.Shape.BindingElement, JZC.B(1500));
            path.IsClosed = true;
            path.EF();

            double left = this.X(JZC.B(1515));
            double right = this.X(JZC.B(1518));
            double middle = this.Y(JZC.B(1521));
            double radiusX = this.Formula.E(JZC.B(1526));
            double radiusY = this.Formula.E(JZC.B(1533));
            // The shape's rotation is the arcs' x-axis rotation, so the radii follow the rotated shape.
            double rotation = this.Z();

            path.TC(left, middle, true);
            path.KF(radiusX, radiusY, rotation, false, this.IsCounterClockWise, right, middle, true);
            path.KF(radiusX, radiusY, rotation, false, this.IsCounterClockWise, left, middle, true);
            path.GF(this.ShapeTransform);
            path.FF();
            path.QC();

            List<NopiPathItem> paths = new List<NopiPathItem>(1);
            paths.Add(new NopiPathItem(path, true, DocumentFormat.OpenXml.Drawing.PathFillModeValues.Norm));
            return paths;
        }
    }
}
