// Written from its callers (part 186): no file of the part holds this class. A formatted run's measures
// within its line, made by the paragraph formatter (FXC) once the line is laid out: the run's box top is
// set to the line top plus the baseline offset that is passed in (ActualBaseline), so the box top minus
// ActualBaseline plus the line's Baseline is the text baseline (XMC.LF, the decorations in VMC/KTC);
// TextTop is the run's top within the line (its first text bounds), and the underline position and
// thickness are the line's. Properties are the run properties the run was formatted with. The line's
// values are read when the metrics are made. The Nopi run element's metrics (LXC) are the same class.
using System.Windows.Media.TextFormatting;

namespace A
{
    internal class GQC
    {
        private readonly double actualBaseline;
        private readonly double textTop;
        private readonly double underlinePosition;
        private readonly double underlineThickness;
        private readonly double baseline;
        private readonly double textBaseline;
        private readonly double textHeight;
        private readonly TextRunProperties properties;

        public GQC(double actualBaseline, double textTop, double underlinePosition, double underlineThickness, TextLine line, TextRunProperties properties)
        {
            this.actualBaseline = actualBaseline;
            this.textTop = textTop;
            this.underlinePosition = underlinePosition;
            this.underlineThickness = underlineThickness;
            this.baseline = line.Baseline;
            this.textBaseline = line.TextBaseline;
            this.textHeight = line.TextHeight;
            this.properties = properties;
        }

        public double ActualBaseline
        {
            get { return actualBaseline; }
        }

        public double TextTop
        {
            get { return textTop; }
        }

        public double UnderlinePosition
        {
            get { return underlinePosition; }
        }

        public double UnderlineThickness
        {
            get { return underlineThickness; }
        }

        public double Baseline
        {
            get { return baseline; }
        }

        public double TextBaseline
        {
            get { return textBaseline; }
        }

        public double TextHeight
        {
            get { return textHeight; }
        }

        public TextRunProperties Properties
        {
            get { return properties; }
        }
    }
}
