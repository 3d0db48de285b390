/*
 * Records the measurements of one formatted WPF TextLine. The baseline, marker baseline, marker
 * height and width are copied from the line at construction. Height and start offset come from the
 * caller and may differ from the line's own values. Every value is a plain mutable double with no
 * checks.
 */
using System.Windows.Media.TextFormatting;

namespace A
{
    internal class OVC
    {
        /// <summary>
        /// The line is only read here; no reference to it is kept.
        /// </summary>
        public OVC(TextLine line, double height, double start)
        {
            Baseline = line.Baseline;
            Height = height;
            MarkerBaseline = line.MarkerBaseline;
            MarkerHeight = line.MarkerHeight;
            Width = line.Width;
            Start = start;
        }

        public double Baseline
        {
            get => baseline;
            set => baseline = value;
        }

        public double Height
        {
            get => height;
            set => height = value;
        }

        public double MarkerBaseline
        {
            get => markerBaseline;
            set => markerBaseline = value;
        }

        public double MarkerHeight
        {
            get => markerHeight;
            set => markerHeight = value;
        }

        public double Start
        {
            get => start;
            set => start = value;
        }

        public double Width
        {
            get => width;
            set => width = value;
        }

        private double baseline;

        private double height;

        private double markerBaseline;

        private double markerHeight;

        private double start;

        private double width;
    }
}
