/*
 * Holds text layout settings: flow direction, trimming and a ZTD alignment value. D maps that
 * value to a TextAlignment: ZTD.C gives Center, ZTD.D gives Right, and any other value gives Left.
 * E supplies left-to-right, untrimmed text with ZTD.B, which D reports as Left.
 */
using System.Windows;
using System.Windows.Markup;

namespace A
{
    internal struct FMD
    {
        public FlowDirection A;
        public TextTrimming B;
        public ZTD C;

        public FMD(FlowDirection flowDirection, TextTrimming trimming, ZTD alignment)
        {
            this.A = flowDirection;
            this.B = trimming;
            this.C = alignment;
        }

        public TextAlignment D
        {
            get
            {
                if (this.C == ZTD.C)
                {
                    return TextAlignment.Center;
                }
                if (this.C == ZTD.D)
                {
                    return TextAlignment.Right;
                }
                return TextAlignment.Left;
            }
        }

        public static FMD E
        {
            get
            {
                return new FMD(FlowDirection.LeftToRight, TextTrimming.None, ZTD.B);
            }
        }
    }
}
