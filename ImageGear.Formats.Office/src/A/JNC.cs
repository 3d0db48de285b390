// Written from its callers (part 186): no file of the part holds this class. It is the Excel build's filled
// rectangle: a paragraph's background (LTC) and a run's background (GOC) are made with
// JNC.TD(document, before, bounds, brush) and found again by their id. It is made like the Word build's
// filled rectangle LWC.NF (same element and width/height attributes, only a solid colour kept as the fill)
// over the Excel element base LMC (x and y in UC and VC, width and height in RD and SD, the fill colour
// in MD).
namespace A
{
    using System;
    using System.Windows.Media;

    internal class JNC : LMC
    {
        private JNC(VCD element) : base(element)
        {
        }

        public double RD
        {
            get { return OD<double>(JZC.B(879)); }
            set { PD<double>(JZC.B(879), value); }
        }

        public double SD
        {
            get { return OD<double>(JZC.B(890)); }
            set { PD<double>(JZC.B(890), value); }
        }

        /// <summary>
        /// The fill colour is kept only for a SolidColorBrush; any other brush, or null, leaves the
        /// rectangle without a fill. When before is null, the rectangle is left detached.
        /// </summary>
        public static JNC TD(JWD document, VCD before, NPD bounds, Brush fill)
        {
            SolidColorBrush solidBrush = fill as SolidColorBrush;
            JNC element = new JNC(document.CreateElement(String.Empty, JZC.B(2811), JZC.B(1060)) as VCD);
            element.UC = bounds.F;
            element.VC = bounds.G;
            element.RD = bounds.H;
            element.SD = bounds.I;
            element.MD = (null == solidBrush) ? null : (Color?)solidBrush.Color;
            element.BoundingBox.F = bounds.F;
            element.BoundingBox.G = bounds.G;
            element.BoundingBox.H = bounds.H;
            element.BoundingBox.I = bounds.I;

            if (null != before)
            {
                before.ParentNode.InsertBefore(element.BindingElement, before);
            }

            return element;
        }

        public override LMC WC(JWD document)
        {
            JNC result = new JNC(document.CreateElement(String.Empty, JZC.B(2811), JZC.B(1060)) as VCD);
            result.QD(this);
            return result;
        }
    }
}
