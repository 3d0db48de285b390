/*
 * An ellipse shape on an SMC base. It stores its center (LD, MD) and radii (SG, TG) as named
 * values read and written through JE and KE, next to the BoundingBox kept by the base. NF creates
 * a new element and can insert it into the tree. ND copies this ellipse into another document, and
 * RD and SD move it.
 */
namespace A
{
    using System;
    using System.Windows;

    internal class WSC : SMC
    {
        private WSC(VCD element) : base(element)
        {
        }

        public override double LD
        {
            get
            {
                return JE<double>(JZC.B(14262));
            }
            set
            {
                KE<double>(JZC.B(14262), value);
            }
        }

        public override double MD
        {
            get
            {
                return JE<double>(JZC.B(14267));
            }
            set
            {
                KE<double>(JZC.B(14267), value);
            }
        }

        public double SG
        {
            get
            {
                return JE<double>(JZC.B(14272));
            }
            set
            {
                KE<double>(JZC.B(14272), value);
            }
        }

        public double TG
        {
            get
            {
                return JE<double>(JZC.B(14277));
            }
            set
            {
                KE<double>(JZC.B(14277), value);
            }
        }

        public static WSC NF(JWD document, VCD insertBefore, double centerX, double centerY, double radiusX, double radiusY)
        {
            WSC ellipse = new WSC(document.CreateElement(string.Empty, JZC.B(678), JZC.B(1060)) as VCD);
            ellipse.LD = centerX;
            ellipse.MD = centerY;
            ellipse.SG = radiusX;
            ellipse.TG = radiusY;
            // The box runs from center minus radius for twice the radius: center (10, 20) with
            // radii (4, 3) gives left 6, top 17, width 8 and height 6.
            ellipse.BoundingBox.F = centerX - radiusX;
            ellipse.BoundingBox.G = centerY - radiusY;
            ellipse.BoundingBox.H = Math.Abs(radiusX) * 2.0;
            ellipse.BoundingBox.I = Math.Abs(radiusY) * 2.0;
            // With no insertBefore node, the new element is created but not attached to the
            // document tree.
            if (insertBefore != null)
            {
                insertBefore.ParentNode.InsertBefore(ellipse.BindingElement, insertBefore);
            }
            return ellipse;
        }

        public override SMC ND(JWD document)
        {
            WSC ellipse = new WSC(document.CreateElement(string.Empty, JZC.B(678), JZC.B(1060)) as VCD);
            // The new element starts empty, and LE copies this ellipse's state onto it.
            ellipse.LE(this);
            return ellipse;
        }

        public override void RD(double offsetX, double offsetY)
        {
            // The base shifts the bounding box, and the center is moved here by the same offsets.
            base.RD(offsetX, offsetY);
            LD += offsetX;
            MD += offsetY;
        }

        public override void SD(double x, double y, double width, double height, double baseline, FlowDirection flowDirection, ONC context)
        {
            // Places the ellipse with its top-left corner at (x, y), keeping the radii and the
            // bounding box size.
            LD = x + SG;
            MD = y + TG;
            BoundingBox.F = x;
            BoundingBox.G = y;
        }
    }
}
