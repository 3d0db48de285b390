// Written from its callers (part 186): no file of the part holds this class. It is the PowerPoint build's
// shape frame or group (HQC.Y/Z, QWC.JB, SUC, IQC): a Nopi element made on a page's SVG document for the
// presentation context (HE), which holds a shape's figures; its box is what the preset shapes (CNC) are
// sized from. CF adds a figure (its SVG element goes under the frame's, and the frame's box becomes the union
// of its figures' boxes, as the Word build's group YMC does in CF/PD), BF lists the figures in the order
// added, HasFixedPosition marks a frame placed at an absolute position (never laid out in flow). HE makes
// the frame's group element and Clone copies a frame the way the Word build's group does (YMC.NF, YMC.ND).
namespace A
{
    using System;
    using System.Collections.Generic;

    internal class YUC : NopiElement
    {
        private readonly List<NopiElement> children = new List<NopiElement>();

        protected YUC(VCD element) : base(element)
        {
        }

        public bool HasFixedPosition { get; set; }

        public IEnumerable<NopiElement> BF
        {
            get { return children; }
        }

        public void CF(NopiElement child)
        {
            BindingElement.AppendChild(child.BindingElement);
            children.Add(child);

            double minX = Double.PositiveInfinity;
            double minY = Double.PositiveInfinity;
            double maxX = Double.NegativeInfinity;
            double maxY = Double.NegativeInfinity;
            foreach (NopiElement item in children)
            {
                minX = Math.Min(minX, item.BoundingBox.F);
                minY = Math.Min(minY, item.BoundingBox.G);
                maxX = Math.Max(maxX, item.BoundingBox.F + item.BoundingBox.H);
                maxY = Math.Max(maxY, item.BoundingBox.G + item.BoundingBox.I);
            }
            BoundingBox.F = minX;
            BoundingBox.G = minY;
            BoundingBox.H = maxX - minX;
            BoundingBox.I = maxY - minY;
        }

        /// <summary>
        /// A frame is an SVG group element on the page's document, made as the Word build's group
        /// (YMC.NF) makes its element; the context adds nothing to the element.
        /// </summary>
        public static YUC HE(JWD document, UVC context)
        {
            VCD element = document.CreateElement(string.Empty, JZC.B(1057), JZC.B(1060)) as VCD;
            return new YUC(element);
        }

        /// <summary>
        /// Copies the frame's attributes, box, style and fixed position onto a new group element of
        /// the target document and clones each figure into it, as YMC.ND does for the Word build.
        /// </summary>
        public override NopiElement Clone(JWD target)
        {
            VCD element = target.CreateElement(string.Empty, JZC.B(1057), JZC.B(1060)) as VCD;
            YUC copy = new YUC(element);
            copy.CopyFrom(this);
            copy.HasFixedPosition = HasFixedPosition;
            foreach (NopiElement child in children)
            {
                copy.CF(child.Clone(target));
            }
            return copy;
        }
    }
}
