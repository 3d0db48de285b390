namespace A
{
    /// <summary>
    /// Paragraph.
    /// </summary>
    /// <remarks>
    /// class representing paragraph when represntation, properties can be switched to defaults when separate paragraph is processed
    /// </remarks>
    internal class BWC
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="BWC"/> class.
        /// </summary>
        public BWC()
        {
            Left = null;
            Right = null;
            FirstLine = null;
        }

        /// <summary>
        /// Gets or sets the left indent.
        /// </summary>
        /// <value>
        /// The left margin.
        /// </value>
        public HOC Left { get; set; }

        /// <summary>
        /// Gets or sets the right indent.
        /// </summary>
        /// <value>
        /// The right margin.
        /// </value>
        public HOC Right { get; set; }

        /// <summary>
        /// Gets or sets the first line indent.
        /// </summary>
        /// <value>
        /// The first line margin.
        /// </value>
        public HOC FirstLine { get; set; }

        /// <summary>
        /// Accumulates the indents of the paragraphs.
        /// </summary>
        /// <param name="bottom">The bottom-level paragraph.</param>
        /// <param name="other">The paragraph to combine with bottom-level.</param>
        /// <returns>The modified bottom-level paragraph.</returns>
        public static INC D(INC bottom, INC other)
        {
            // When one side has no value, the other side is returned through H and no merge is
            // done.
            if (bottom.Value == null)
            {
                return other.H();
            }
            else if (other.Value == null)
            {
                return bottom.H();
            }
            else
            {
                BWC bottomParagraph = bottom.Value as BWC;
                BWC otherParagraph = other.Value as BWC;
                // A new paragraph is built, so neither input is changed by the merge.
                BWC combined = new BWC();
                combined.Left = HOC.Resolve(bottomParagraph.Left, otherParagraph.Left);
                combined.Right = HOC.Resolve(bottomParagraph.Right, otherParagraph.Right);
                combined.FirstLine = HOC.Resolve(bottomParagraph.FirstLine, otherParagraph.FirstLine);
                INC result = INC.G(LTC.IB, combined);
                return result;
            }
        }
    }
}
