/*
 * Produces one fixed outline as a single path item. U supplies default adj1 and adj2, and T
 * derives guides from w, h and those adjustments. T then assigns V.Left, V.Top, V.Right and
 * V.Bottom, passes eight points to a GVC named CommandView_1 with IsClosed set, and returns it
 * with stroke on and Norm fill.
 */
using DocumentFormat.OpenXml.Drawing;
using System.Collections.Generic;
using System.Windows.Media;

namespace Drarivan.ImageGearFormatsOfficeSdk
{
    internal class RWC : CNC
    {
        public RWC(YUC bindingElement, Transform shapeTransform,
                    DocumentFormat.OpenXml.Drawing.AdjustValueList avLst,
                    ZYC presentationTransform)
            : base(bindingElement, shapeTransform, avLst, presentationTransform)
        {
        }

        protected override void U()
        {
            // Default adjustments. The strings use DrawingML guide syntax, in which "val n" is the
            // constant n.
            Formula.D("adj1", "val 25000");
            Formula.D("adj2", "val 11764");
        }

        protected override System.Collections.Generic.ICollection<NopiPathItem> T(
            System.Collections.Generic.ICollection<NopiElement> pathList)
        {
            Formula.D("wd2", "*/ w 1 2");
            Formula.D("hd2", "*/ h 1 2");
            Formula.D("_x00034", "*/ hd2 9018 10000");
            Formula.D("_x00031", "*/ hd2 4140 10000");
            Formula.D("_x00032", "*/ hd2 5858 10000");
            Formula.D("_x00033", "*/ hd2 7062 10000");
            Formula.D("_x00035", "+- hd2 _x00032 _x00031");
            Formula.D("_x00036", "+- hd2 _x00031 _x00033");
            Formula.D("_x00037", "*/ wd2 adj1 30000");
            Formula.D("_x00038", "*/ wd2 adj2 30000");
            Formula.D("_x0003Left", "wd2 - _x00038");
            Formula.D("_x0003Right", "_x00038 + wd2");
            Formula.D("_x0003Bottom", "hd2 + _x00031");

            double Left = X("l");
            double Right = X("r");
            double Top = Y("t");
            double Bottom = Y("b");
            double _x00034X = X("_x00034");
            double _x00035X = X("_x00035");
            double _x00033Y = Y("_x00033");
            double _x00034Y = Y("_x00034");
            double _x00032Y = Y("_x00032");
            double _x00033X = X("_x00033");
            double _x00036Y = Y("_x00036");
            double _x00031X = X("_x00031");

            // Used to scale the binding element
            V.Left = V.Top = Formula.E("_x0003Left");
            // Left and top share one guide value. Right and bottom are measured back from Width
            // and Height.
            V.Right = Width - Formula.E("_x0003Right");
            V.Bottom = this.Height - Formula.E("_x0003Bottom");

            // Create the NativeControl
            GVC nativeControl = GVC.HE(Shape.BindingElement, "CommandView_1");
            nativeControl.IsClosed = true;

            nativeControl.EF();
            // The points run along the top edge at _x00034X and _x00035X, down the right edge,
            // across the bottom and back up the left edge.
            nativeControl.TC(_x00034X, Top, true);
            nativeControl.HF(_x00035X, Top, true);
            nativeControl.HF(Right, _x00033Y, true);
            nativeControl.HF(Right, _x00032Y, true);
            nativeControl.HF(_x00031X, Bottom, true);
            nativeControl.HF(_x00033X, Bottom, true);
            nativeControl.HF(Left, _x00036Y, true);
            nativeControl.HF(Left, _x00034Y, true);
            // The path is closed before GF applies the shape transform.
            bool scaleResult = nativeControl.GF(ShapeTransform);
            nativeControl.FF();
            nativeControl.QC();

            NopiPathItem path = new NopiPathItem(nativeControl, true, (DocumentFormat.OpenXml.Drawing.PathFillModeValues.Norm));

            // The list holds exactly one path item.
            List<NopiPathItem> List = new List<NopiPathItem>(1);
            List.Add(path);
            return List;
        }
    }
}
