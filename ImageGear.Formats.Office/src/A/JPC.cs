// Written from its callers (part 186): no file of the part holds this class. It is the Excel and
// presentation builds' measured line (LTC.FirstLineMetrics, NTC), the twin of the Word build's OVC
// (A/OVC.cs), which this follows: the values are copied from the TextLine when it is made, and the height
// and start are given by the caller. NTC also reads the line's width with its trailing white space.
namespace A
{
    using System.Windows.Media.TextFormatting;

    internal class JPC
    {
        public JPC(TextLine line, double height, double start)
        {
            Baseline = line.Baseline;
            Height = height;
            MarkerBaseline = line.MarkerBaseline;
            MarkerHeight = line.MarkerHeight;
            Width = line.Width;
            WidthIncludingTrailingWhitespace = line.WidthIncludingTrailingWhitespace;
            Start = start;
        }

        public double Baseline { get; set; }

        public double Height { get; set; }

        public double MarkerBaseline { get; set; }

        public double MarkerHeight { get; set; }

        public double Start { get; set; }

        public double Width { get; set; }

        public double WidthIncludingTrailingWhitespace { get; set; }
    }
}
