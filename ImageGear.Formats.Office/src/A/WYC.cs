// Written from its callers (part 186): no file of the part holds this class. It is the Word build's
// paragraph indentation, the value of the paragraph property NNC.AC: NNC reads a paragraph's w:ind into it
// (D), NVC merges two of them when styles are merged (E), and the formatter FXC and NNC read its Left, Right
// and FirstLine. It is the PowerPoint build's AOC over the Word build's style (NVC) and setter (RSC), so it
// follows AOC's rules: a null side was not given; twips are divided by 20 (points) and scaled by YSC.B;
// Start and End follow the flow direction and override Left and Right; Hanging wins over FirstLine and is
// stored as a negative first-line offset; two indentations merge side by side through SRC.C.
namespace A
{
    using System.Windows;
    using DocumentFormat.OpenXml.Wordprocessing;

    internal class WYC
    {
        private SRC left;
        private SRC right;
        private SRC firstLine;

        public WYC()
        {
            Left = null;
            Right = null;
            FirstLine = null;
        }

        public SRC Left
        {
            get { return left; }
            set { left = value; }
        }

        public SRC Right
        {
            get { return right; }
            set { right = value; }
        }

        public SRC FirstLine
        {
            get { return firstLine; }
            set { firstLine = value; }
        }

        public static void D(NVC style, Indentation indentation, FlowDirection flowDirection, bool isDefault)
        {
            WYC element = new WYC();
            if (indentation.Left != null && indentation.Left.HasValue)
                element.Left = new SRC(YSC.I(indentation.Left.Value) / 20 * YSC.B, isDefault);
            if (indentation.Right != null && indentation.Right.HasValue)
                element.Right = new SRC(YSC.I(indentation.Right.Value) / 20 * YSC.B, isDefault);
            if (indentation.Start != null && indentation.Start.HasValue)
            {
                if (flowDirection == FlowDirection.RightToLeft)
                    element.Right = new SRC(YSC.I(indentation.Start.Value) / 20 * YSC.B, isDefault);
                else
                    element.Left = new SRC(YSC.I(indentation.Start.Value) / 20 * YSC.B, isDefault);
            }
            if (indentation.End != null && indentation.End.HasValue)
            {
                if (flowDirection == FlowDirection.RightToLeft)
                    element.Left = new SRC(YSC.I(indentation.End.Value) / 20 * YSC.B, isDefault);
                else
                    element.Right = new SRC(YSC.I(indentation.End.Value) / 20 * YSC.B, isDefault);
            }
            if (indentation.Hanging != null && indentation.Hanging.HasValue)
                element.FirstLine = new SRC(-(YSC.I(indentation.Hanging.Value) / 20) * YSC.B, isDefault);
            else
            {
                if (indentation.FirstLine != null && indentation.FirstLine.HasValue)
                    element.FirstLine = new SRC(YSC.I(indentation.FirstLine.Value) / 20 * YSC.B, isDefault);
            }
            style.Setters.Add(RSC.F(NNC.AC, element, false, isDefault));
        }

        /// <summary>
        /// If either setter's value is not an indentation, a copy of the other setter is returned.
        /// </summary>
        public static RSC E(RSC first, RSC second)
        {
            WYC obj1 = first.Value as WYC;
            if (obj1 == null)
                return second.G();
            WYC obj2 = second.Value as WYC;
            if (obj2 == null)
                return first.G();
            WYC element = new WYC();
            element.Left = SRC.C(obj1.Left, obj2.Left);
            element.Right = SRC.C(obj1.Right, obj2.Right);
            element.FirstLine = SRC.C(obj1.FirstLine, obj2.FirstLine);
            return RSC.F(NNC.AC, element);
        }
    }
}
