// Written from its callers (part 186): no file of the part holds this class. One figure of a preset
// shape's geometry (CNC.T returns them): the path element to draw, whether it is stroked (only stroked
// figures get the outline's width, colour and dashes) and how it is filled (DrawingML's path fill mode:
// none, the normal fill, or a lightened/darkened variant). A.HQC draws each figure in this way.
namespace A
{
    using DocumentFormat.OpenXml.Drawing;

    internal class SNC
    {
        private readonly TNC element;
        private readonly bool stroke;
        private readonly PathFillModeValues fill;

        public SNC(TNC element, bool stroke, PathFillModeValues fill)
        {
            this.element = element;
            this.stroke = stroke;
            this.fill = fill;
        }

        public TNC Element
        {
            get { return element; }
        }

        public bool Stroke
        {
            get { return stroke; }
        }

        public PathFillModeValues Fill
        {
            get { return fill; }
        }
    }
}
