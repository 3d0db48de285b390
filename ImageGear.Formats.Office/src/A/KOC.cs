/*
 * Represents an inline span that groups child layout elements under a "span" XML element in the
 * special namespace and exposes a single text run to the formatter. Children are attached through
 * EE, which appends their XML nodes and recomputes the span's bounds as the union of the
 * children's boxes. Copying, the XC pass, offsetting through AD and placement through BD all
 * recurse into the children, with BD shifting each child by the span's own displacement.
 */
using System.Collections.Generic;
using System.Windows.Media.TextFormatting;
using System.Xml;

namespace A
{
    internal class KOC : OMC
    {
        private CWC textRun;

        private List<LMC> children;

        /// <summary>
        /// Leaves textRun unset; WC fills it by copying the original's run for the new owner.
        /// </summary>
        private KOC(VCD element)
            : base(element)
        {
            children = new List<LMC>();
        }

        private KOC(VCD element, ZWC context)
            : base(element)
        {
            textRun = new CWC(this, context);
            children = new List<LMC>();
        }

        public override int ED
        {
            get { return 1; }
        }

        public static KOC TD(JWD document, ZWC context)
        {
            return TD(document, null, context);
        }

        /// <summary>
        /// A null or empty id keeps whatever ID the base class assigns.
        /// </summary>
        public static KOC TD(
            JWD document,
            string id,
            ZWC context)
        {
            VCD element = document.CreateElement(string.Empty, "span", Utilities.SPECIAL_NATESPACE) as VCD;

            KOC span = new KOC(element, context);

            if (string.IsNullOrEmpty(id) == false)
            {
                span.ID = id;
            }

            return span;
        }

        /// <summary>
        /// Creates a new span element in document, copies the text run via E for the new owner and
        /// base state via QD, then copies each child recursively and attaches it through EE, which
        /// recomputes bounds after every child.
        /// </summary>
        public override LMC WC(JWD document)
        {
            VCD element = document.CreateElement(string.Empty, "span", Utilities.SPECIAL_NATESPACE) as VCD;

            KOC copy = new KOC(element);
            copy.textRun = textRun.E(copy);

            copy.QD(this);
            foreach (LMC child in children)
            {
                copy.EE(child.WC(document));
            }

            return copy;
        }

        public override void XC()
        {
            base.XC();

            foreach (LMC child in children)
            {
                child.XC();
            }
        }

        /// <summary>
        /// Lets each child recompute its own box first, then sets this box to their union. With no
        /// children the box keeps its previous values. Example: children at F 0 width 10 and F 15
        /// width 5 give F = 0 and H = 20.
        /// </summary>
        public override void YC()
        {
            if (children.Count == 0)
            {
                return;
            }

            double minX = double.PositiveInfinity;
            double minY = double.PositiveInfinity;
            double maxX = double.NegativeInfinity;
            double maxY = double.NegativeInfinity;

            foreach (LMC child in children)
            {
                child.YC();

                if (child.BoundingBox.F < minX)
                {
                    minX = child.BoundingBox.F;
                }
                if (child.BoundingBox.G < minY)
                {
                    minY = child.BoundingBox.G;
                }
                if (child.BoundingBox.F + child.BoundingBox.H > maxX)
                {
                    maxX = child.BoundingBox.F + child.BoundingBox.H;
                }
                if (child.BoundingBox.G + child.BoundingBox.I > maxY)
                {
                    maxY = child.BoundingBox.G + child.BoundingBox.I;
                }
            }

            BoundingBox.F = minX;
            BoundingBox.G = minY;

            BoundingBox.H = (maxX - minX);
            BoundingBox.I = (maxY - minY);
        }

        public override void AD(double x, double y)
        {
            base.AD(x, y);

            foreach (LMC child in children)
            {
                child.AD(x, y);
            }
        }

        /// <summary>
        /// Shifts every child by the span's displacement from its current origin. F becomes the
        /// leftmost child's new F, G takes y directly, and width and height are not recomputed
        /// here.
        /// </summary>
        public override void BD(double x, double y, double width, double height, double offset, System.Windows.FlowDirection flowDirection, List<double> positions, ZWC context)
        {
            double deltaX = x - BoundingBox.F;
            double deltaY = y - BoundingBox.G;

            // Positive infinity acts as a sentinel so the first child's F always replaces it; with
            // no children the check below falls back to x.
            BoundingBox.F = double.PositiveInfinity;
            BoundingBox.G = y;
            foreach (LMC child in children)
            {
                child.BD(child.BoundingBox.F + deltaX, child.BoundingBox.G + deltaY, width, height, offset, flowDirection, positions, context);

                if (child.BoundingBox.F < BoundingBox.F)
                {
                    BoundingBox.F = child.BoundingBox.F;
                }
            }
            if (BoundingBox.F == double.PositiveInfinity)
            {
                BoundingBox.F = x;
            }
        }

        public override TextRun FD(ZWC context)
        {
            return textRun;
        }

        /// <summary>
        /// The child's node is appended to this span's XML before it joins the list, and bounds are
        /// refreshed after each addition.
        /// </summary>
        public void EE(LMC child)
        {
            XmlNode node = BindingElement.AppendChild(child.BindingElement);

            children.Add(child);

            YC();
        }
    }
}
