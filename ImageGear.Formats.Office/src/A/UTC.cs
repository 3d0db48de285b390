// Written from its callers (part 186): no file of the part holds this class. It is the preset geometry
// builder NYC.A hands out for a line and a straight connector (a:prstGeom prst="line" and
// "straightConnector1"). It is built like the other preset builders (OctagonShape beside it): an open
// path from the shape box's top left to its bottom right corner (the box guides OctagonShape reads),
// stroked and not filled, and the whole box as the text rectangle.
namespace A
{
    using System.Collections.Generic;

    internal class UTC : CNC
    {
        public UTC(YUC shape, System.Windows.Media.Transform transform, DocumentFormat.OpenXml.Drawing.AdjustValueList adjustValues, ZYC settings) : base(shape, transform, adjustValues, settings)
        {
        }

        protected override ICollection<NopiPathItem> T(ICollection<NopiElement> handles)
        {
            double left = this.X(JZC.B(1515));
            double right = this.X(JZC.B(1518));
            double top = this.Y(JZC.B(1113));
            double bottom = this.Y(JZC.B(2094));

            // text rectangle
            this.V.Left = this.Formula.E(JZC.B(1515));
            this.V.Top = this.Formula.E(JZC.B(1113));
            this.V.Right = this.Width - this.Formula.E(JZC.B(1518));
            this.V.Bottom = this.Height - this.Formula.E(JZC.B(2094));

            // shape
            GVC path = GVC.HE(this.Shape.BindingElement, null);
            path.IsClosed = false;
            path.EF();
            path.TC(left, top, true);
            path.HF(right, bottom, true);
            path.GF(this.ShapeTransform);
            path.FF();
            path.QC();
            List<NopiPathItem> paths = new List<NopiPathItem>(1);
            paths.Add(new NopiPathItem(path, true, DocumentFormat.OpenXml.Drawing.PathFillModeValues.None));
            return paths;
        }
    }
}
