/*
 * Produces a second fixed outline in the same way as its CNC siblings. U gives adj1 and adj2 their
 * defaults, and T builds guide strings from w and h. T then assigns the four V values, passes
 * seven points to a GVC named WaveBanner with IsClosed set, and returns that single path item with
 * stroke on and Norm fill.
 */
using System.Collections.Generic;
using System.Windows.Media;
using DocumentFormat.OpenXml.Drawing;

namespace Drarivan.ImageGearFormatsOfficeSdk
{
    internal class SWC : CNC
    {
        public SWC(YUC bindingElement, Transform shapeTransform,
                    DocumentFormat.OpenXml.Drawing.AdjustValueList avLst,
                    ZYC presentationTransform)
            : base(bindingElement, shapeTransform, avLst, presentationTransform)
        {
        }

        protected override void U()
        {
            // Both adjustments share one default value.
            Formula.D("adj1",
                               "val 11736");
            Formula.D("adj2",
                               "val 11736");
        }

        protected override System.Collections.Generic.ICollection<NopiPathItem> T(
            System.Collections.Generic.ICollection<NopiElement> pathList)
        {
            Formula.D("wd3",
                               "*/ w 1 3");
            Formula.D("wd2",
                               "*/ h 1 3");
            Formula.D("hd2",
                               "*/ hd3 4 10");
            Formula.D("hd3",
                               "*/ hd2 7062 10000");
            // With wd3 100 and adj2 11736, _x00032RightDec is 100*11736/45000, about 26.08.
            // _x00031RightDec uses adj1 the same way.
            Formula.D("_x00032RightDec",
                               "*/ wd3 adj2 45000");
            Formula.D("_x00031RightDec",
                               "*/ wd3 adj1 45000");
            Formula.D("_x00031BottomDec",
                               "_x00032 + _x00033");
            Formula.D("_x00032BottomDec",
                               "_x00031 + _x00033");
            Formula.D("Left",
                               "(h - hd3)");
            Formula.D("_x00033BottomDec",
                               "_x0003Bottom + _x00031");

            double Left = X("l");
            double Right = X("r");
            double Top = Y("t");
            double Bottom = Y("b");
            // This x value is shared by four of the seven points.
            double _x00032RightDec = X("_x00032RightDec");
            double _x00031BottomDec = Y("_x00031BottomDec");
            double _x00032BottomDec = Y("_x00032BottomDec");
            double _x00031Top = Y("_x00031Top");

            // Used to scale the binding element
            V.Left = Formula.E("l");
            // Left comes straight from the l guide. Top, right and bottom use the BottomDec
            // guides, with right and bottom measured back from Width and Height.
            V.Top = Formula.E("_x00031BottomDec");
            V.Right = Width - Formula.E("_x00033BottomDec");
            V.Bottom = this.Height - Formula.E("_x00032BottomDec");

            // Create the NativeControl
            GVC nativeControl = GVC.HE(Shape.BindingElement, "WaveBanner");
            nativeControl.IsClosed = true;

            nativeControl.EF();
            // The points run from the left edge at the first BottomDec level to the shared x, up
            // to the top, out to the right edge, down to the bottom, and back to the left edge at
            // the second BottomDec level.
            nativeControl.TC(Left, _x00031BottomDec, true);
            nativeControl.HF(_x00032RightDec, _x00031BottomDec, true);
            nativeControl.HF(_x00032RightDec, Top, true);
            nativeControl.HF(Right, _x00031Top, true);
            nativeControl.HF(_x00032RightDec, Bottom, true);
            nativeControl.HF(_x00032RightDec, _x00032BottomDec, true);
            nativeControl.HF(Left, _x00032BottomDec, true);
            bool scaleResult = nativeControl.GF(ShapeTransform);
            nativeControl.FF();
            nativeControl.QC();

            // This shape possesses only 1 path
            NopiPathItem path = new NopiPathItem(nativeControl, true, DocumentFormat.OpenXml.Drawing.PathFillModeValues.Norm);

            List<NopiPathItem> List = new List<NopiPathItem>(1);
            List.Add(path);
            return List;
        }
    }
}
