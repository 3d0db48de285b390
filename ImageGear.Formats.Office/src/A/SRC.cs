// Written from its callers (part 186): no file of the part holds this class. It is one side of a paragraph's
// indentation (AOC.Left, Right, FirstLine) in the PowerPoint build, and WYC's in the Word build: the length
// in layout units and a flag (new SRC(value, isDefault)). AOC.D and WYC.D pass the same flag on as their
// setter's direct-formatting flag (TVC.F / RSC.F), and NNC passes true for a paragraph's own w:ind and false
// for a style's, so the flag tells a directly formatted side. Two sides are merged (C) by the rule the Excel
// build's indentation side HOC (value, isDirectFormatting) merges by (HOC.Resolve): a null side yields the
// other; the first side wins only when it is direct and the second is not; otherwise the second wins.
namespace A
{
    internal class SRC
    {
        public SRC(double value, bool isDefault)
        {
            Value = value;
            IsDefault = isDefault;
        }

        public double Value { get; set; }

        public bool IsDefault { get; private set; }

        public static SRC C(SRC first, SRC second)
        {
            if (null == first)
            {
                return second;
            }
            if (null == second)
            {
                return first;
            }
            if (first.IsDefault && !second.IsDefault)
            {
                return first;
            }
            return second;
        }
    }
}
