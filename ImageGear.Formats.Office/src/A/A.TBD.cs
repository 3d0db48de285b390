/*
 * Two holders of text layout settings. ZQC starts from fixed defaults: insets, top anchoring, no
 * centering, a font scale of 100 and no line spacing reduction. Its G methods overlay values read
 * from DrawingML body or table cell properties, and each default stays when its attribute is
 * absent. F is the only way to get a ZQC; it creates one and applies body properties in one step.
 * ARC fixes a set of text formatting defaults in its constructor: typeface, alignment, flow
 * direction, baseline, line spacing rule, page size, tab stop width and table cell alignment. Its
 * setters are private and nothing else assigns them, so the values stay as constructed.
 */
using System;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.TextFormatting;

using DocumentFormat.OpenXml;
using Wordprocessing = DocumentFormat.OpenXml.Wordprocessing;
using Drawing = DocumentFormat.OpenXml.Drawing;

namespace A
{
    internal class ZQC
    {
        #region Private Fields.

        private EPC inset;

        private Drawing.TextAnchoringTypeValues anchor;

        private Boolean anchorCenter;

        private Double fontScale;

        private Double lineSpaceReduction;

        #endregion 

        #region Constructors.

        /// <summary>
        /// The left and right insets get twice the value used for top and bottom, each converted
        /// through YSC.C. Inset.E in G may later replace them.
        /// </summary>
        private ZQC()
        {
            Inset = new EPC();
            Inset.Left = YSC.C(91440);
            Inset.Right = YSC.C(91440);
            Inset.Top = YSC.C(45720);
            Inset.Bottom = YSC.C(45720);
            Anchor = Drawing.TextAnchoringTypeValues.Top;
            AnchorCenter = false;
            // A font scale of 100.0 means unscaled; it is the same value restored when NoAutoFit
            // or ShapeAutoFit appears in G.
            FontScale = 100.0;
            LineSpaceReduction = 0.0;
        }

        #endregion

        #region Public Properties.

        public EPC Inset
        {
            get
            {
                return inset;
            }

            private set
            {
                inset = value;
            }
        }

        public Drawing.TextAnchoringTypeValues Anchor
        {
            get
            {
                return anchor;
            }

            private set
            {
                anchor = value;
            }
        }

        public Boolean AnchorCenter
        {
            get
            {
                return anchorCenter;
            }

            private set
            {
                anchorCenter = value;
            }
        }

        public Double FontScale
        {
            get
            {
                return fontScale;
            }

            private set
            {
                fontScale = value;
            }
        }

        public Double LineSpaceReduction
        {
            get
            {
                return lineSpaceReduction;
            }

            private set
            {
                lineSpaceReduction = value;
            }
        }

        #endregion

        #region Static Constructors.

        public static ZQC F(Drawing.BodyProperties properties)
        {
            ZQC result = new ZQC();
            result.G(properties);
            return result;
        }

        #endregion

        #region Public Methods.

        /// <summary>
        /// Null properties leave every value unchanged. Attributes present on the element overwrite
        /// the current values and absent ones keep them, so a second call to G layers its values
        /// over the first.
        /// </summary>
        public void G(Drawing.BodyProperties properties)
        {
            if (properties == null)
            {
                return;
            }

            Inset.E(properties);
            Anchor = properties.Anchor ?? Anchor;
            AnchorCenter = properties.AnchorCenter ?? AnchorCenter;

            // Children are applied in document order, so a later autofit element overrides an
            // earlier one. NormalAutoFit values are in thousandths: a FontScale of 62500 becomes
            // 62.5 and a LineSpaceReduction of 20000 becomes 20. A missing attribute keeps the
            // current value.
            foreach (global::DocumentFormat.OpenXml.OpenXmlElement element in properties.Elements())
            {
                if (element is Drawing.NoAutoFit || element is Drawing.ShapeAutoFit)
                {
                    FontScale = 100.0;
                    LineSpaceReduction = 0.0;
                    continue;
                }

                Drawing.NormalAutoFit autofit = element as Drawing.NormalAutoFit;
                if (autofit != null)
                {
                    FontScale = autofit.FontScale != null ? (autofit.FontScale / 1000.0) : FontScale;
                    LineSpaceReduction = autofit.LineSpaceReduction != null ? (autofit.LineSpaceReduction / 1000.0) : LineSpaceReduction;
                }
            }
        }

        /// <summary>
        /// Only insets, anchor and centering are taken from table cell properties. Font scale and
        /// line spacing reduction keep their current values.
        /// </summary>
        public void G(Drawing.TableCellProperties properties)
        {
            if (properties == null)
            {
                return;
            }

            Inset.E(properties);
            Anchor = properties.Anchor ?? Anchor;
            AnchorCenter = properties.AnchorCenter ?? AnchorCenter;
        }

        #endregion
    }

    internal class ARC
    {
        #region Private Fields.

        private Typeface regularTypeface;

        private TextAlignment justification;

        private FlowDirection flowDirection;

        private BaselineAlignment baselineAlignment;

        private Wordprocessing.LineSpacingRuleValues lineSpacingRule;

        private Size pageSize;

        private Double tabStopSize;

        private EnumValue<Wordprocessing.TableVerticalAlignmentValues> tableCellAlignment;

        #endregion

        #region Constructors.

        /// <summary>
        /// The tab stop width is 36 scaled by YSC.B, and the page size is fixed at 816 by 1056.
        /// </summary>
        public ARC()
        {
            RegularTypeface = new Typeface(
                new FontFamily(JZC.B(315)),
                FontStyles.Normal,
                FontWeights.Normal,
                FontStretches.Normal);
            Justification = TextAlignment.Left;
            FlowDirection = FlowDirection.LeftToRight;
            BaselineAlignment = BaselineAlignment.Baseline;
            LineSpacingRule = global::DocumentFormat.OpenXml.Wordprocessing.LineSpacingRuleValues.Auto;
            PageSize = new Size(816.0, 1056.0);
            TabStopSize = 36.0 * YSC.B;
            TableCellAlignment = Wordprocessing.TableVerticalAlignmentValues.Top;
        }

        #endregion

        #region Public Properties.

        public Typeface RegularTypeface
        {
            get
            {
                return regularTypeface;
            }

            private set
            {
                regularTypeface = value;
            }
        }

        public TextAlignment Justification
        {
            get
            {
                return justification;
            }

            private set
            {
                justification = value;
            }
        }

        public FlowDirection FlowDirection
        {
            get
            {
                return flowDirection;
            }

            private set
            {
                flowDirection = value;
            }
        }

        public BaselineAlignment BaselineAlignment
        {
            get
            {
                return baselineAlignment;
            }

            private set
            {
                baselineAlignment = value;
            }
        }

        public Wordprocessing.LineSpacingRuleValues LineSpacingRule
        {
            get
            {
                return lineSpacingRule;
            }

            private set
            {
                lineSpacingRule = value;
            }
        }

        public Size PageSize
        {
            get
            {
                return pageSize;
            }

            private set
            {
                pageSize = value;
            }
        }

        public Double TabStopSize
        {
            get
            {
                return tabStopSize;
            }

            private set
            {
                tabStopSize = value;
            }
        }

        public EnumValue<Wordprocessing.TableVerticalAlignmentValues> TableCellAlignment
        {
            get
            {
                return tableCellAlignment;
            }

            private set
            {
                tableCellAlignment = value;
            }
        }

        #endregion
    }
}
