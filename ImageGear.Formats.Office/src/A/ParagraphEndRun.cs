using System.Windows.Media.TextFormatting;


namespace A
{
    /// <summary>
    /// Class representing a run of new line character(s) that terminates a paragraph.
    /// </summary>
    internal class ParagraphEndRun : XMC
    {
        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="ParagraphEndRun"/> class.
        /// </summary>
        public ParagraphEndRun()
            : base(null)
        {
        }

        #endregion

        #region UmlText properties

        /// <summary>
        /// Gets the number of unicode code points in the text source.
        /// </summary>
        /// <value>The numeric length of a text run.</value>
        public override int AE
        {
            // Counts as one code point so that the paragraph-end mark occupies a position in the
            // text.
            get { return 1; }
        }

        /// <summary>
        /// Gets a value indicating whether this Run is terminating, such that no actual text is present in this
        /// collection of text content.
        /// </summary>
        /// <value>The terminating flag.</value>
        public override bool CE
        {
            // Marks this run as the end of the paragraph so layout stops here.
            get { return true; }
        }

        #endregion

        #region UmlText

        /// <summary>
        /// Splits a text run at certain cp. This run cannot be split, so the run itself is returned.
        /// </summary>
        /// <param name="cp">The number of positions into the run for the split.</param>
        /// <returns>This run.</returns>
        public override SMC ND(JWD cp)
        {
            // The run is a single unsplittable mark, so any split position returns it unchanged.
            return this;
        }

        /// <summary>
        /// Asks a text line to provide information regarding the formatted characters it formatted.
        /// This run has no characters, so nothing is done.
        /// </summary>
        /// <param name="width">Allocated width for the text line in pixel.</param>
        /// <param name="layoutWidth">Allocated layout width for the text line in pixel.</param>
        public override void RD(double width, double layoutWidth)
        {
        }

        /// <summary>
        /// Creates the text run that realizes this run in the text formatter.
        /// </summary>
        /// <param name="textFormattingMode">The text formatting mode.</param>
        /// <returns>An end of line run of length one.</returns>
        public override TextRun BE(ONC textFormattingMode)
        {
            // The length 1 matches the AE property, keeping text positions in step with the
            // formatter.
            return new TextEndOfLine(1);
        }


        #endregion

    }
}
