/*
 * Ellipse element that keeps its center in X and Y and its two radii in TF and UF, all as
 * attributes. HE builds one and works out its bounding box from the absolute radii. Offset moves
 * both the base element and the center. Arrange places the ellipse by its top-left corner.
 */
using System.Xml;
using System.Windows;

namespace A
{
    internal class SYC : NopiElement
    {
        private SYC(VCD element) : base(element) { }

        public override double X
        {
            get
            {
                return this.GetValue<double>(JZC.B(14262));
            }
            set
            {
                this.SetValue<double>(JZC.B(14262), value);
            }
        }

        public override double Y
        {
            get
            {
                return this.GetValue<double>(JZC.B(14267));
            }
            set
            {
                this.SetValue<double>(JZC.B(14267), value);
            }
        }

        public double TF
        {
            get
            {
                return this.GetValue<double>(JZC.B(14272));
            }
            set
            {
                this.SetValue<double>(JZC.B(14272), value);
            }
        }

        public double UF
        {
            get
            {
                return this.GetValue<double>(JZC.B(14277));
            }
            set
            {
                this.SetValue<double>(JZC.B(14277), value);
            }
        }

        /// <summary>
        /// The bounding box is computed from absolute radii, so negative radii still give a
        /// positive size. For example, center (10, 20) with radii (-3, 4) gives F = 7, G = 16, H =
        /// 6, I = 8.
        /// </summary>
        public static SYC HE(JWD document, VCD before, double centerX, double centerY, double radiusX, double radiusY)
        {
            SYC ellipse = new SYC(document.CreateElement(string.Empty, JZC.B(678), JZC.B(1060)) as VCD);
            ellipse.X = centerX;
            ellipse.Y = centerY;
            ellipse.TF = radiusX;
            ellipse.UF = radiusY;
            ellipse.BoundingBox.F = centerX - System.Math.Abs(radiusX);
            ellipse.BoundingBox.G = centerY - System.Math.Abs(radiusY);
            ellipse.BoundingBox.H = System.Math.Abs(radiusX) * 2D;
            ellipse.BoundingBox.I = System.Math.Abs(radiusY) * 2D;

            // With a before node, the ellipse is inserted ahead of it under the same parent. With
            // null, it stays detached from the tree.
            if (before != null)
            {
                XmlNode inserted = before.ParentNode.InsertBefore(ellipse.BindingElement, before);
            }

            return ellipse;
        }

        public override NopiElement Clone(JWD document)
        {
            SYC copy = new SYC(document.CreateElement(string.Empty, JZC.B(678), JZC.B(1060)) as VCD);
            copy.CopyFrom(this);
            return copy;
        }

        public override void Offset(double dx, double dy)
        {
            // The base offset runs first. Then the center is moved by the same amounts so it stays
            // consistent with the shifted element.
            base.Offset(dx, dy);
            X += dx;
            Y += dy;
        }

        public override void Arrange(double x, double y, double width, double height, double extra, System.Windows.FlowDirection flowDirection, UVC layout)
        {
            // x and y are treated as the top-left corner, so the center sits one absolute radius
            // to the right and below. Only the box origin is updated here.
            X = x + System.Math.Abs(TF);
            Y = y + System.Math.Abs(UF);
            BoundingBox.F = x;
            BoundingBox.G = y;
        }
    }
}
