using System.Windows;
using System.Windows.Media.TextFormatting;

namespace A
{
    /// <summary>
    /// The shape as "nested render object" which can be put into the stream and be rendered within LS.
    /// </summary>
    internal class CWC : TextEmbeddedObject
    {
        private System.Windows.Media.TextFormatting.CharacterBufferReference characterBufferReference;
        private EWC runProperties;

        /// <summary>
        /// Initializes a new instance of the <see cref="CWC"/> class.
        /// </summary>
        /// <param name="inline">
        /// The inline which represents the shape.
        /// </param>
        /// <param name="parent">
        /// The parent document.
        /// </param>
        public CWC(OMC inline, ZWC parent)
            : base()
        {
            Inline = inline;
            IsPositioned = false;
            // A shape takes exactly one character slot in the text stream, matching Length below.
            characterBufferReference = new System.Windows.Media.TextFormatting.CharacterBufferReference(JZC.B(6708), 0);
            // Run properties use the inline's style so line metrics around the shape follow it.
            runProperties = new EWC(Inline.Style, parent);
        }

        /// <summary>
        /// Prevents a default instance of the <see cref="CWC"/> class from being created.
        /// </summary>
        /// <param name="inline">
        /// The parent inline.
        /// </param>
        private CWC( OMC inline )
            : base()
        {
            Inline = inline;
            IsPositioned = false;
            characterBufferReference = new System.Windows.Media.TextFormatting.CharacterBufferReference(JZC.B(6708), 0);
        }

        /// <summary>
        /// Gets the parent inline.
        /// </summary>
        /// <value>
        /// The parent inline.
        /// </value>
        public OMC Inline { get; private set; }

        /// <summary>
        /// Gets or sets a value indicating whether this instance is positioned.
        /// </summary>
        /// <value>
        ///   <c>true</c> if this instance is positioned; otherwise, <c>false</c>.
        /// </value>
        public bool IsPositioned { get; set; }

        /// <summary>
        /// Gets a value that indicates a range of characters that are to be represented by a single object.
        /// </summary>
        /// <value>
        /// The <see cref="F:System.Windows.Media.TextFormatting.CharacterBufferReference" /> structure that specifies and object-representation character range.
        /// </value>
        public override System.Windows.Media.TextFormatting.CharacterBufferReference CharacterBufferReference
        {
            get
            {
                return characterBufferReference;
            }
        }

        /// <summary>
        /// Gets a value that indicates if the object has a fixed width independent of the width of the enclosing paragraph.
        /// </summary>
        /// <value>
        /// True if the shape non-breakable.
        /// </value>
        /// <remarks>
        /// If this property returns true, the object always has the same width no matter how wide the paragraph is. Otherwise, the width
        /// of the paragraph can change which can cause the geometry of the text to change.
        /// </remarks>
        public override bool HasFixedSize
        {
            // Fixed size means the line layout never asks the shape to reflow for paragraph width.
            get
            {
                // non-breakable
                return true;
            }
        }

        /// <summary>
        /// Gets a value that indicates the string length of the text.
        /// </summary>
        /// <value>
        /// Length of the shape text. It is always set to 1 in our case.
        /// </value>
        public override int Length
        {
            // Must stay equal to the length of the character buffer reference so text positions
            // remain consistent.
            get
            {
                // Fixed number of characters for any embedded object with "Nestes Shape"
                return 1;
            }
        }

        /// <summary>
        /// Gets the line break condition that is applicable on opportunity for line break before the text.
        /// </summary>
        /// <value>
        /// The line break condition indicating opportunity for beak before the break character.
        /// </value>
        public override LineBreakCondition BreakBefore
        {
            get
            {
                // Breaks are allowed on both sides, so a shape can start or end a line.
                return LineBreakCondition.BreakPossible;
            }
        }

        /// <summary>
        /// Gets the line break condition that is applicable at opportunity for line break after the text.
        /// </summary>
        /// <value>
        /// The line break condition indicating opportunity for beak after the break character.
        /// </value>
        public override LineBreakCondition BreakAfter
        {
            get
            {
                return LineBreakCondition.BreakPossible;
            }
        }

        /// <summary>
        /// Gets the character run properties for text and embedded object character.
        /// </summary>
        /// <value>
        /// The run properties.
        /// </value>
        public override TextRunProperties Properties
        {
            get
            {
                return runProperties;
            }
        }

        /// <summary>
        /// Computes the bounding box of the object.
        /// </summary>
        /// <param name="rightToLeft">if set to <c>true</c> if the object is displayed in a right-to-left context.</param>
        /// <param name="sideways">if set to <c>true</c> if the object is displayed sideways, then any rotation has already been applied to the object.</param>
        /// <returns>
        /// A Rect structure with the computed bounding box.
        /// </returns>
        public override Rect ComputeBoundingBox(bool rightToLeft, bool sideways)
        {
            return new Rect(Inline.BoundingBox.F, Inline.BoundingBox.G, Inline.BoundingBox.H, Inline.BoundingBox.I);
        }

        /// <summary>
        /// Draws the object.
        /// </summary>
        /// <param name="drawingContext">The DrawingContext to render to.</param>
        /// <param name="origin">The upper-left corner of the bounding box.</param>
        /// <param name="rightToLeft">if set to <c>true</c> if the object is displayed in a right-to-left context.</param>
        /// <param name="sideways">if set to <c>true</c> if the object is displayed sideways, then any rotation has already been applied to the object.</param>
        public override void Draw(System.Windows.Media.DrawingContext drawingContext, Point origin, bool rightToLeft, bool sideways)
        {
        }

        /// <summary>
        /// Measures the text embedded object.
        /// </summary>
        /// <param name="remainingParagraphWidth">The remaining paragraph width.</param>
        /// <returns>Embedded object metrics.</returns>
        public override System.Windows.Media.TextFormatting.TextEmbeddedObjectMetrics Format(double remainingParagraphWidth)
        {
            // Width is the box width; height and baseline are both the box height, so the shape
            // sits on the baseline.
            return new System.Windows.Media.TextFormatting.TextEmbeddedObjectMetrics(Inline.BoundingBox.H, Inline.BoundingBox.I, Inline.BoundingBox.I);
        }

        /// <summary>
        /// Clones the shape.
        /// </summary>
        /// <param name="inline">The parent inline.</param>
        /// <returns>Cloned shape.</returns>
        public CWC E(OMC inline)
        {
            CWC clone = new CWC(inline);
            clone.IsPositioned = this.IsPositioned;
            // The clone shares the run properties object with the source instead of getting its
            // own copy.
            clone.runProperties = this.runProperties;
            return clone;
        }
    }
}
