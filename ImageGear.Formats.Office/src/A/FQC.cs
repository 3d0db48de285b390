// Written from its callers (part 186): no file of the part holds this class or its enum. How an inline
// object (a picture or shape, XMC.Wrapping) lets the text flow around it: LOC makes one for a VML shape
// with style D and zero margins, then sets A for w10:wrap "none" and B with the shape's distances for
// "square"/"tight"; the line layout (AF) keeps a B object's box, grown by its margin (RUC.E), as a gap for
// the text, and the paragraph (NNC) takes D objects out of the line to the left and C objects to the
// right. EQC's values are new: only their uniqueness matters.
namespace A
{
    internal enum EQC
    {
        A,
        B,
        C,
        D,
    }

    internal class FQC
    {
        private EQC style;
        private RUC margin;

        public FQC(EQC style, double left, double top, double right, double bottom)
        {
            this.style = style;
            this.margin = new RUC(left, top, right, bottom);
        }

        public EQC Style
        {
            get { return style; }
            set { style = value; }
        }

        public RUC Margin
        {
            get { return margin; }
        }
    }
}
