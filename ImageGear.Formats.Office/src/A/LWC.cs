/*
 * Creates and copies a shape node bound to an XML element made by the document. NF builds it from
 * bounds and an optional solid brush, and ND clones it into a fresh element through LE. RD moves
 * it and mirrors the new box origin into LD and MD. QD attaches its element to a parent node. SE
 * and CH are stored through JE and KE under keys read from JZC.B.
 */
namespace A {
    using System;
    using System.Windows.Media;

    /// <summary>
    /// Private internal class used as a storage for a solid node shape metrics. 
    /// </summary>
    internal class LWC: SMC {
        //------------------------------------------------------------------------

        private LWC(VCD element): base(element) {
        }

        //------------------------------------------------------------------------

        public double SE {
            get { return JE<double>(JZC.B(879)); }
            set { KE<double>(JZC.B(879), value); }
        }

        public double CH {
            get { return JE<double>(JZC.B(890)); }
            set { KE<double>(JZC.B(890), value); }
        }

        public static LWC NF(JWD document, VCD nextSibling, NPD bounds, System.Windows.Media.Brush fill) {
            System.Windows.Media.SolidColorBrush solidBrush = fill as System.Windows.Media.SolidColorBrush;
            LWC element = new LWC(document.CreateElement(String.Empty, JZC.B(2811), JZC.B(1060)) as VCD);
            element.LD = bounds.F;
            element.MD = bounds.G;
            element.SE = bounds.H;
            element.CH = bounds.I;

            // Only a SolidColorBrush yields a color; any other brush, or null, leaves HE null.
            element.HE = (null == solidBrush) ? null : (Color?)solidBrush.Color;
            element.BoundingBox.F = bounds.F;
            element.BoundingBox.G = bounds.G;
            element.BoundingBox.H = bounds.H;
            element.BoundingBox.I = bounds.I;

            // Without nextSibling, the new element is created but not inserted; QD can attach it
            // later.
            if (null != nextSibling) {
                nextSibling.ParentNode.InsertBefore(element.BindingElement, nextSibling);
            }

            return element;
        }

        //------------------------------------------------------------------------
        
        public override SMC ND(JWD document) {
            // ND copies this node into a fresh element from the given document via LE, so the
            // clone does not share this node's element.
            LWC result = new LWC(document.CreateElement(String.Empty, JZC.B(2811), JZC.B(1060)) as VCD);
            result.LE(this);
            return result;
        }

        //------------------------------------------------------------------------

        public override void RD(double x, double y) {
            // After the base class moves the box, LD and MD are refreshed from its new F and G so
            // that they keep matching the bounding box.
            base.RD(x, y);

            LD = BoundingBox.F;
            MD = BoundingBox.G;
        }

        //------------------------------------------------------------------------

        public override void QD(System.Xml.XmlNode parent, System.Xml.XmlNode refChild) {
            // A null refChild appends the element at the end of parent instead of inserting it.
            if (refChild != null) {
                parent.InsertBefore(BindingElement, refChild);
            }
            else {
                parent.AppendChild(BindingElement);
            }
        }
    }
}
