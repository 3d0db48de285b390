// Written from its callers (part 186): no file of the part holds this class. It is the PowerPoint build's
// filled rectangle: a slide background (AF.cs) and a table's background (SUC) are made with
// MXC.HE(document, before, bounds, brush) and added to their group. It is made like the Word build's filled
// rectangle LWC.NF (same element and width/height attributes) over the PowerPoint element base NopiElement,
// whose FillBrush writes a solid colour or a gradient reference (LWC keeps a solid colour only).
namespace A
{
    using System.Windows.Media;
    using System.Xml;

    internal class MXC : NopiElement
    {
        private MXC(VCD element) : base(element)
        {
        }

        public double Width
        {
            get { return GetValue<double>(JZC.B(879)); }
            set { SetValue<double>(JZC.B(879), value); }
        }

        public double Height
        {
            get { return GetValue<double>(JZC.B(890)); }
            set { SetValue<double>(JZC.B(890), value); }
        }

        // The table background (SUC) sets the fill after making the rectangle under this name.
        public Brush FD
        {
            get { return FillBrush; }
            set { FillBrush = value; }
        }

        /// <summary>
        /// Creates the rectangle over bounds with the given fill (none when brush is null). When before
        /// is given, the rectangle is inserted ahead of it in the same parent; otherwise it is left
        /// detached for the caller to place.
        /// </summary>
        public static MXC HE(JWD document, VCD before, NPD bounds, Brush brush)
        {
            MXC rectangle = new MXC(document.CreateElement(string.Empty, JZC.B(2811), JZC.B(1060)) as VCD);
            rectangle.X = bounds.F;
            rectangle.Y = bounds.G;
            rectangle.Width = bounds.H;
            rectangle.Height = bounds.I;
            rectangle.BoundingBox.F = bounds.F;
            rectangle.BoundingBox.G = bounds.G;
            rectangle.BoundingBox.H = bounds.H;
            rectangle.BoundingBox.I = bounds.I;
            rectangle.FillBrush = brush;

            if (before != null)
            {
                XmlNode inserted = before.ParentNode.InsertBefore(rectangle.BindingElement, before);
            }

            return rectangle;
        }

        public override NopiElement Clone(JWD document)
        {
            MXC copy = new MXC(document.CreateElement(string.Empty, JZC.B(2811), JZC.B(1060)) as VCD);
            copy.CopyFrom(this);
            return copy;
        }
    }
}
