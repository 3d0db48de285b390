/*
 * Wraps an XMC inline as a one-character WPF embedded text object. A text formatter then reserves
 * a box the size of the inline's bounding box, or an empty box when IsHidden is set. The public
 * constructor builds the run properties from the inline's style. F makes a copy for another inline
 * that keeps the flags and shares the same properties object. After layout, G passes the placement
 * on to the inline through SD, first filling in tab and line data when the inline is a CXC.
 */
namespace ImageGear.Formats.Office.Wordprocessing
{
    #region Using Directives

    using System;
    using System.Windows;
    using System.Windows.Media;
    using System.Windows.Media.TextFormatting;
    using System.Collections.Generic;
    using System.Diagnostics.CodeAnalysis;

    #endregion // Using Directives.

    internal class PPC : TextEmbeddedObject
    {
        #region Private Members

        /// <summary>
        /// Points at the start of the JZC.B(6708) string. Because Length reports 1, the object
        /// stands for one character position of the text source.
        /// </summary>
        private readonly CharacterBufferReference _characterBuffer;
        private BSC _properties;
        private XMC _inline;
        private Boolean _isPositioned;
        private Boolean _isHidden;

        #endregion // Private Members.

        #region Constructors

        /// <summary>
        /// The private constructor sets the inline and clears both flags. The public constructor
        /// also builds a BSC from the inline's style and context, which F copies from the source
        /// instead.
        /// </summary>
        public PPC(XMC inline, ONC context) : this(inline)
        {
            _properties = new BSC(Inline.Style, context);
        }

        private PPC(XMC inline)
        {
            Inline = inline;
            IsPositioned = false;
            IsHidden = false;

            _characterBuffer = new CharacterBufferReference(JZC.B(6708), 0);
        }

        #endregion // Constructors.

        #region Public Properties

        public XMC Inline
        {
            get
            {
                return _inline;
            }
            private set
            {
                _inline = value;
            }
        }

        public Boolean IsPositioned
        {
            get
            {
                return _isPositioned;
            }
            set
            {
                _isPositioned = value;
            }
        }

        public Boolean IsHidden
        {
            get
            {
                return _isHidden;
            }
            set
            {
                _isHidden = value;
            }
        }

        #endregion // Public Properties.

        #region Public Override Properties

        public override CharacterBufferReference CharacterBufferReference
        {
            get
            {
                return _characterBuffer;
            }
        }

        public override Int32 Length
        {
            get
            {
                return 1;
            }
        }

        public override TextRunProperties Properties
        {
            get
            {
                return _properties;
            }
        }

        /// <summary>
        /// Line breaks are allowed on either side of the object.
        /// </summary>
        public override LineBreakCondition BreakAfter
        {
            get
            {
                return LineBreakCondition.BreakPossible;
            }
        }

        public override LineBreakCondition BreakBefore
        {
            get
            {
                return LineBreakCondition.BreakPossible;
            }
        }

        public override Boolean HasFixedSize
        {
            get
            {
                return true;
            }
        }

        #endregion // Public Override Properties.

        #region Public Override Methods

        public override Rect ComputeBoundingBox(Boolean rightToLeft, Boolean sideways)
        {
            if (IsHidden)
            {
                return new Rect(Inline.BoundingBox.F, Inline.BoundingBox.G, 0d, 0d);
            }

            return new Rect(Inline.BoundingBox.F, Inline.BoundingBox.G, Inline.BoundingBox.H, Inline.BoundingBox.I);
        }

        public override void Draw(DrawingContext drawingContext, Point origin, Boolean rightToLeft, Boolean sideways)
        {
        }

        public override TextEmbeddedObjectMetrics Format(Double remainingParagraphWidth)
        {
            if (IsHidden)
            {
                return new TextEmbeddedObjectMetrics(0, 0, 0);
            }

            return new TextEmbeddedObjectMetrics(Inline.BoundingBox.H, Inline.BoundingBox.I, Inline.BoundingBox.I);
        }

        #endregion // Public Override Methods.

        #region Public Methods

        /// <summary>
        /// The copy gets a fresh character reference and the given inline but shares _properties
        /// with this instance.
        /// </summary>
        public PPC F(XMC inline)
        {
            PPC copy = new PPC(inline);
            copy.IsPositioned = IsPositioned;
            copy.IsHidden = IsHidden;
            copy._properties = _properties;

            return copy;
        }

        #endregion // Public Methods.

        #region Internal Methods

        /// <summary>
        /// On a CXC inline, the tab stops, run spans, text line and paragraph are set before
        /// Inline.SD is called, so they are in place during that call. Other inline types receive
        /// only the geometry, flow direction and context.
        /// </summary>
        public void G(Double left, Double top, Double width, Double height, Double baseline, FlowDirection flowDirection, List<YNC.XNC> customTabStops, IList<TextSpan<TextRun>> runSpans, TextLine textLine, NNC paragraph, ONC context)
        {
            CXC tabbedInline = Inline as CXC;
            if (tabbedInline != null)
            {
                tabbedInline.CustomTabStops = customTabStops;
                tabbedInline.RunSpans = runSpans;
                tabbedInline.TextLine = textLine;
                tabbedInline.Paragraph = paragraph;
            }

            Inline.SD(left, top, width, height, baseline, flowDirection, context);
        }

        #endregion // Internal Methods.

    } // class PPC : TextEmbeddedObject.

} // namespace ImageGear.Formats.Office.Wordprocessing.
