/*
 * Supplies paragraph settings to the WPF text formatter by returning stored values from each
 * TextParagraphProperties override. J, K and L overwrite line height, indent and the first-line
 * flag in place; every other value stays as constructed.
 */
using System.Windows;
using System.Windows.Media.TextFormatting;

namespace A
{
    internal class JOC : TextParagraphProperties
    {
        private FlowDirection flowDirection;
        private TextAlignment textAlignment;
        private bool firstLineInParagraph;
        private bool alwaysCollapsible;
        private TextRunProperties defaultTextRunProperties;
        private TextWrapping textWrapping;
        private double lineHeight;
        private double indent;
        private double paragraphIndent;

        /// <summary>
        /// Stores each argument unchanged; nothing is validated or defaulted, so a null
        /// defaultTextRunProperties is returned as is.
        /// </summary>
        public JOC(
            FlowDirection flowDirection,
            TextAlignment textAlignment,
            bool firstLineInParagraph,
            bool alwaysCollapsible,
            TextRunProperties defaultTextRunProperties,
            TextWrapping textWrapping,
            double lineHeight,
            double indent,
            double paragraphIndent)
        {
            this.flowDirection = flowDirection;
            this.textAlignment = textAlignment;
            this.firstLineInParagraph = firstLineInParagraph;
            this.alwaysCollapsible = alwaysCollapsible;
            this.defaultTextRunProperties = defaultTextRunProperties;
            this.textWrapping = textWrapping;
            this.lineHeight = lineHeight;
            this.indent = indent;
            this.paragraphIndent = paragraphIndent;
        }

        public override FlowDirection FlowDirection
        {
            get { return flowDirection; }
        }

        public override TextAlignment TextAlignment
        {
            get { return textAlignment; }
        }

        public override bool FirstLineInParagraph
        {
            get { return firstLineInParagraph; }
        }

        public override bool AlwaysCollapsible
        {
            get { return alwaysCollapsible; }
        }

        public override TextRunProperties DefaultTextRunProperties
        {
            get { return defaultTextRunProperties; }
        }

        public override TextWrapping TextWrapping
        {
            get { return textWrapping; }
        }

        public override double LineHeight
        {
            get { return lineHeight; }
        }

        public override double Indent
        {
            get { return indent; }
        }

        public override double ParagraphIndent
        {
            get { return paragraphIndent; }
        }

        /// <summary>
        /// Always null, so the formatter draws no bullet or number marker for these paragraphs.
        /// </summary>
        public override TextMarkerProperties TextMarkerProperties
        {
            get { return null; }
        }

        /// <summary>
        /// Replaces what LineHeight returns; the formatter reads properties when it formats a line,
        /// so only lines formatted after the call see the new value.
        /// </summary>
        public void J(double value)
        {
            lineHeight = value;
        }

        /// <summary>
        /// Replaces what Indent returns; ParagraphIndent is left unchanged.
        /// </summary>
        public void K(double value)
        {
            indent = value;
        }

        /// <summary>
        /// Replaces what FirstLineInParagraph returns, letting one instance serve both first and
        /// later lines.
        /// </summary>
        public void L(bool value)
        {
            firstLineInParagraph = value;
        }
    }
}
