// Written from its callers (part 186): no file of the part holds this class. It is the Word build's inline
// for a page break (a w:br of type page: ZRC adds one and marks the paragraph, and NNC splits the paragraph at it).
// It is made like the paragraph's end mark ParagraphEndRun beside it: one code point that the text
// formatter gets as an end of line, that cannot be split and has nothing to place; unlike the end mark it
// does not end the paragraph.
namespace A
{
    using System.Windows.Media.TextFormatting;

    internal class DXC : XMC
    {
        public DXC()
            : base(null)
        {
        }

        public override int AE
        {
            get { return 1; }
        }

        public override SMC ND(JWD document)
        {
            return this;
        }

        public override void RD(double width, double layoutWidth)
        {
        }

        public override TextRun BE(ONC context)
        {
            return new TextEndOfLine(1);
        }
    }
}
