/*
 * Builds a laid-out paragraph node from a Wordprocessing paragraph and keeps it in step with its
 * element tree. VE merges the default, parent, default-id and direct paragraph styles, using a WE
 * overload to turn each kind of Open XML paragraph-properties element into an NVC setter pack. It
 * then creates an NNC around a new element and hands runs, simple fields and hyperlinks to other
 * builders. Next it places the paragraph at the document cursor and, when the paragraph runs past
 * the bottom of BO.O, either moves it to the document returned by StylesReference.BB() or records
 * a pending shift. Inline tiles live in Inlines and as children of BindingElement, and VF, WF, OF
 * and XF keep the two in step. The default style, default style id, paragraph counter and
 * pendingShift are static and shared by every paragraph built; TE resets all of them.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Diagnostics.CodeAnalysis;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.TextFormatting;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Wordprocessing;
using TextAlignment = System.Windows.TextAlignment;
using FontFamily = System.Windows.Media.FontFamily;

namespace Drarivan.ImagXpressSdk
{
    internal class NNC : TMC
    {
        private const string ParagraphTagName = "p";
        private const string ShadingTagName = "shd";

        /// <summary>
        /// The default paragraph style.
        /// </summary>
        public static NVC TF
        {
            // The getter hands out the result of S() on the stored style rather than the stored
            // object itself, or null when none is stored; the setter keeps the value as given.
            get { return defaultStyle == null ? null : defaultStyle.S(); }
            set { defaultStyle = value; }
        }
        /// <summary>
        /// Static, so one value serves every paragraph that VE builds until TE sets it back to
        /// null.
        /// </summary>
        private static NVC defaultStyle = null;

        public static String NE
        {
            // When not null, VE looks this id up with StylesReference.X and merges the result
            // after the default and parent styles but before the paragraph's own properties.
            get { return defaultStyleId; }
            set { defaultStyleId = value; }
        }
        static private String defaultStyleId = null;

        #region DependencyProperties

        /// <summary>
        /// Flow direction, left-to-right unless a WE overload or ApplySectionProperties adds a
        /// right-to-left setter; KD reads it to decide whether the indentation offset also moves
        /// the left edge.
        /// </summary>
        public static readonly DependencyProperty XB = DependencyProperty.Register(JZC.B(2983), typeof(FlowDirection), typeof(NNC), new PropertyMetadata(FlowDirection.LeftToRight));

        /// <summary>
        /// Vertical text alignment, copied unchanged from a textAlignment element by
        /// ApplyVerticalAlignment; baseline when nothing sets it.
        /// </summary>
        public static readonly DependencyProperty YB = DependencyProperty.Register(JZC.B(3010), typeof(VerticalTextAlignmentValues), typeof(NNC), new PropertyMetadata(VerticalTextAlignmentValues.Baseline));

        /// <summary>
        /// Horizontal alignment written by ApplyJustification, or in the base-style WE overload by
        /// the document default; left when nothing sets it.
        /// </summary>
        public static readonly DependencyProperty ZB = DependencyProperty.Register(JZC.B(3045), typeof(TextAlignment), typeof(NNC), new PropertyMetadata(TextAlignment.Left));

        /// <summary>
        /// WYC regulator that ZF reads and, when the style has none, creates and adds before adding
        /// to its FirstLine value.
        /// </summary>
        public static readonly DependencyProperty AC = DependencyProperty.Register(JZC.B(3072), typeof(WYC), typeof(NNC));

        /// <summary>
        /// Page-break-before flag written as true by the WE overloads; VE reads it only when there
        /// is a sibling or the cursor has already moved below the top of BO.O.
        /// </summary>
        public static readonly DependencyProperty BC = DependencyProperty.Register(JZC.B(3095), typeof(Boolean), typeof(NNC), new PropertyMetadata(false));

        public static readonly DependencyProperty CC = DependencyProperty.Register(JZC.B(3126), typeof(ROC), typeof(NNC));

        /// <summary>
        /// Border of type ASC: KD passes its result rectangle to border.M, OD draws it through YF,
        /// and CopyInlinesTo clears the edge that meets a split.
        /// </summary>
        public static readonly DependencyProperty R = DependencyProperty.Register(JZC.B(3141), typeof(ASC), typeof(NNC));

        public static readonly DependencyProperty DC = DependencyProperty.Register(JZC.B(3154), typeof(Double), typeof(NNC), new PropertyMetadata(0d));

        public static readonly DependencyProperty EC = DependencyProperty.Register(JZC.B(3175), typeof(LineSpacingRuleValues), typeof(NNC), new PropertyMetadata(LineSpacingRuleValues.Auto));

        /// <summary>
        /// Font family of the paragraph mark, taken from RunFonts inside the paragraph mark run
        /// properties.
        /// </summary>
        public static readonly DependencyProperty FC = DependencyProperty.Register(JZC.B(3206), typeof(FontFamily), typeof(NNC), new PropertyMetadata(new FontFamily(JZC.B(315))));

        /// <summary>
        /// Font size of the paragraph mark, with a default of 11 scaled by PQC.B; VE checks whether
        /// it is set before giving an empty paragraph ZRC.TF.
        /// </summary>
        public static readonly DependencyProperty GC = DependencyProperty.Register(JZC.B(3253), typeof(Double), typeof(NNC), new PropertyMetadata(11d*PQC.B));

        /// <summary>
        /// Shared overflow carry: First says a shift is pending and Second sums the amounts that
        /// DeferOverflow and VE add for paragraphs that overflowed under a parent that is not a
        /// GWD; later paragraphs subtract Second from their Y, and a GWD parent or UE calls C() on
        /// it.
        /// </summary>
        [SuppressMessage("Microsoft.StyleCop.CSharp.NamingRules", "SA1306:FieldNamesMustBeginWithLowerCaseLetter", Justification = "Shut up.")]
        private static MVC.KVC<Boolean, Double> pendingShift = new MVC.KVC<Boolean, Double>();

        #endregion

        /// <summary>
        /// Suffix source for DE names: VE post-increments it, so the first paragraph after a reset
        /// gets suffix 0; UE(true) resets it.
        /// </summary>
        [SuppressMessage("Microsoft.StyleCop.CSharp.NamingRules", "SA1306:FieldNamesMustBeginWithLowerCaseLetter", Justification = "Shut up.")]
        private static int paragraphCounter = 0;
        /// <summary>
        /// Paragraph node associated with this entity.
        /// </summary>
        public override VCD BindingElement
        {
            // While a substitution is set, every append, removal or parent check that goes through
            // BindingElement targets that node instead; CopyInlinesTo depends on this so XF and VF
            // act on a nested node.
            get { return BindingElementSubstitution ?? base.BindingElement; }
        }
        /// <summary>
        /// Alternative paragraph node associated with this entity when it is under or over the page's margin.
        /// </summary>
        public VCD BindingElementSubstitution
        {
            // CopyInlinesTo sets this, and the matching property of the receiving paragraph, for
            // the duration of one tile move and clears both afterwards.
            get { return bindingElementSubstitution; }
            set { bindingElementSubstitution = value; }
        }
        private VCD bindingElementSubstitution = null;

        public override Boolean VD
        {
            // Empty means no inline tiles, whatever drawn content OwnContent still holds.
            get { return Inlines.Count == 0; }
        }
        public List<XMC> Inlines
        {
            get { return inlines; }
            private set { inlines = value; }
        }
        private List<XMC> inlines = null;
        public Int32 UF
        {
            get
            {
                // Sum of AE over all inlines, the same measure BE counts positions in and XD
                // compares between two paragraphs; 0 for an empty paragraph.
                var result = 0;
                foreach (var inline in Inlines)
                {
                    result += inline.AE;
                }
                return result;
            }
        }
        public override NPD KD
        {
            get
            {
                // Without inlines or style the base rectangle is returned; otherwise the top
                // becomes the smallest KD.G among the non-CE inlines that share the first such
                // inline's BoundingBox.G, so the first row sets the top.
                if (Inlines.Count == 0)
                    return base.KD;
                if (Style == null)
                    return base.KD;
                var start = -1d;
                var top = -1d;
                foreach (var inline in Inlines)
                {
                    if (inline.CE == false)
                    {
                        start = inline.BoundingBox.G;
                        top = inline.KD.G;
                        break;
                    }
                }
                // A start still at -1 means every inline had CE set, so there is no first row to
                // measure.
                if (start == -1d)
                    return base.KD;
                // Rows are told apart by BoundingBox.G; the scan stops at the first non-CE inline
                // whose G differs from the first row's.
                foreach (var inline in Inlines)
                {
                    if (inline.CE == true)
                        continue;
                    if (start != inline.BoundingBox.G)
                        break;
                    var rect = inline.KD;
                    if (rect.G < top)
                        top = rect.G;
                }
                // Only the top is replaced; left, width and height come from the paragraph's own
                // bounding box.
                var result = new NPD(BoundingBox.F, top, BoundingBox.H, BoundingBox.I);
                JWC indentationMetric = null;
                // Example: left 100, width 400, indentation offset 20 gives left 80 and width 420
                // in left-to-right flow, but left 100 and width 420 in right-to-left flow.
                if (Style.Y<JWC>(KWC.B, ref indentationMetric))
                {
                    if (indentationMetric.Offset != 0d)
                    {
                        FlowDirection flow = FlowDirection.LeftToRight;
                        Style.Y<FlowDirection>(XB, ref flow);
                        if (flow == FlowDirection.LeftToRight)
                            result.F -= indentationMetric.Offset;
                        result.H += indentationMetric.Offset;
                    }
                }
                ASC border = null;
                // When the style yields a border, the rectangle is passed to border.M before being
                // returned.
                if (Style.Y<ASC>(R, ref border))
                    border.M(result);
                return result;
            }
        }
        /// <summary>
        /// Text metrics of the first line of this paragraph.
        /// </summary>
        public OVC FirstLineMetrics
        {
            get { return firstLineMetrics; }
            set { firstLineMetrics = value; }
        }
        private OVC firstLineMetrics = null;
        /// <summary>
        /// Height of the last line of this paragraph.
        /// </summary>
        /// <remarks>
        /// This will almost always be the height of the line joining the text into the next paragraph
        /// </remarks>
        public Double LastLineHeight
        {
            get { return lastLineHeight; }
            set { lastLineHeight = value; }
        }
        private Double lastLineHeight = 0d;
        /// <summary>
        /// Filled by VE from the sibling paragraph's gaps, keeping only those whose bottom (G + I)
        /// is at or below the new paragraph's starting Y.
        /// </summary>
        public List<NPD> Gaps
        {
            get { return gaps; }
            set { gaps = value; }
        }
        private List<NPD> gaps = null;
        /// <summary>
        /// Collection of drawn entities that are completely a part of this paragraph and do not appear anywhere else such as sections in other paragraphs.
        /// </summary>
        private List<SMC> OwnContent
        {
            get { return ownContent; }
            set { ownContent = value; }
        }
        private List<SMC> ownContent = null;
        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="node">A probably empty paragraph node.</param>
        private NNC(VCD node)
            : base(node)
        {
            // Every creator passes an element freshly created by the target document, so the new
            // paragraph starts with no substitution, no inlines and no own content.
            this.BindingElementSubstitution = null;

            this.Inlines = new List<XMC>();
            this.OwnContent = new List<SMC>();

            this.FirstLineMetrics = null;
            this.LastLineHeight = 0d;
        }
        /// <summary>
        /// Full reset of the shared state: default style, default id, paragraph counter and any
        /// pending shift.
        /// </summary>
        public static void TE()
        {
            TF = null;
            NE = null;
            UE(true);
        }
        /// <summary>
        /// Partial reset: the counter goes back to 0 only on request, while a pending shift is
        /// always discharged through C().
        /// </summary>
        public static void UE(Boolean resetCounter)
        {
            if (resetCounter == true)
                paragraphCounter = 0;
            // C() runs only when First is true, so a call with nothing pending leaves pendingShift
            // untouched.
            if (pendingShift.First == true)
                pendingShift.C();
        }
        /// <summary>
        /// Creates an enumerable collection of elements that represent the paragraph in the style tree of WPF.
        /// </summary>
        /// <remarks>
        /// DocumentFormat.OpenXml.Wordprocessing.Paragraph corresponds to paragraph element (§17.3.1.22, p.b) 
        /// which specifies a paragraph of content in the document. This paragraph of content is comprised of 
        /// all content between the start of the current paragraph and the next paragraph mark; this content 
        /// can include inline-level (as defined in the Inline element (§17.3.2.18)) WordprocessingML 
        /// elements. A paragraph also contains all run level revision information, 
        /// paragraph level properties, as well as the section properties for the section which 
        /// this paragraph is contained.
        /// </remarks>
        /// <param name="ePara">Reference to a paragraph element.</param>
        /// <param name="siblingRef">Sibling node-element dispatcher. Can be null. Implies use of default style properties.</param>
        /// <param name="parentNode">Parent node for the newly created node. Can be null.</param>
        /// <param name="maxY">Width available for the paragraph.</param>
        /// <param name="parentStyle">Style object that specifies the special WPF properties of the newly created node. Can be null. Implies use of default properties.</param>
        /// <param name="StylesReference">ONC object (OpenXmlStyles).</param>
        /// <returns>Paragraph object.</returns>
        public static NNC VE(DocumentFormat.OpenXml.Wordprocessing.Paragraph ePara, NNC siblingRef, VCD parentNode, Double maxY, NVC parentStyle, ONC StylesReference)
        {
            // Determine style for paragraph.
            var paraStyle = parentStyle != null ? NVC.R(TF, parentStyle, StylesReference) : TF;
            // Styles are merged in the order default, parent, default id, direct properties, with
            // each result passed as the first argument of the next NVC.R call.
            if (NE != null)
                paraStyle = NVC.R(paraStyle, StylesReference.X(NE), StylesReference);

            var paraStyles = ePara.ParagraphProperties;
            if (paraStyles != null)
                paraStyle = NVC.R(paraStyle, WE(paraStyles, StylesReference), StylesReference);

            // The owning document comes from the parent node and is replaced, together with
            // parentNode, when the paragraph moves to the document returned by
            // StylesReference.BB().
            var document = parentNode.SP;

            // The width is set from maxY, which carries the width available to the paragraph.
            var answerOnParagraph = new NNC(document.CreateElement(String.Empty, JZC.B(1057), JZC.B(1060)) as VCD);
            answerOnParagraph.BoundingBox.H = maxY;
            // Example: with the counter at 2, this paragraph's DE is the prefix followed by "2",
            // and the counter becomes 3.
            answerOnParagraph.DE = JZC.B(2968) + paragraphCounter++.ToString(CultureInfo.InvariantCulture);

            // Child elements are handled in document order; runs, simple fields and hyperlinks go
            // to builders that add to answerOnParagraph, and any other child is ignored.
            foreach (var oxElement in ePara.Elements())
            {
                // The properties element was already merged into paraStyle above.
                if (oxElement is DocumentFormat.OpenXml.Wordprocessing.ParagraphProperties)
                    continue;

                var oxRun = oxElement as DocumentFormat.OpenXml.Wordprocessing.Run;
                if (oxRun != null)
                {
                    ZRC.VE(oxRun, answerOnParagraph, paraStyle, StylesReference);
                    continue;
                }
                
                var oxSimpleField = oxElement as DocumentFormat.OpenXml.Wordprocessing.SimpleField;
                if (oxSimpleField != null)
                {
                    QPC.A(oxSimpleField, answerOnParagraph, paraStyle, StylesReference);
                    continue;
                }

                var oxHyperlink = oxElement as DocumentFormat.OpenXml.Wordprocessing.Hyperlink;
                if (oxHyperlink != null)
                {
                    HUC.A(oxHyperlink, answerOnParagraph, paraStyle, StylesReference);
                    continue;
                }
            }

            // needNoMO marks a paragraph whose element gained no children from its runs; for such
            // a paragraph the ROC.E spacing below is skipped unless the cursor is away from the
            // top of BO.O.
            var needNoMO = false;
            var needPageBreak = false;
            ZRC emptyMarkHolder = null;
            NVC paraMarkStyle = null;

            // Cursor Y and the BO.O rectangle are captured before any layout, so the fit test
            // compares against where the paragraph started.
            var originalY = document.BO.N.Y;
            var originalMaxDim = document.BO.O;

            if (paraStyle != null)
            {
                if (answerOnParagraph.BindingElement.ChildNodes.Count == 0)
                {
                    needNoMO = true;
                    // An empty paragraph whose style sets neither TMC.J nor GC, and whose style
                    // type is paragraph or character, gets ZRC.TF merged in.
                    if ((paraStyle.X(TMC.J) == null) &&
                        (paraStyle.X(GC) == null))
                    {
                        switch (paraStyle.OpenXmlStyleType)
                        {
                            case StyleValues.Paragraph:
                            case StyleValues.Character:
                                paraStyle = NVC.R(paraStyle, ZRC.TF, StylesReference);
                                break;
                        }
                    }
                    // An empty paragraph with background or border gets a placeholder tile at the
                    // front; emptyMarkHolder keeps it so it can be removed with OF before the
                    // paragraph is appended or split.
                    if (HasBackgroundOrBorder(paraStyle))
                        answerOnParagraph.WF(emptyMarkHolder = ZRC.NF(answerOnParagraph, JZC.B(2789), paraStyle));
                }
                // Numbering: a mark style is built from the numbering style, passed with the
                // paragraph style to EXC.I and merged in, and it stays in paraMarkStyle for the
                // Numberer call after formatting.
                if (paraStyle.NumberingStyle != null)
                {
                    paraMarkStyle = paraStyle.NumberingStyle.J(paraStyle, StylesReference);
                    EXC.I(paraStyle, paraMarkStyle);
                    paraStyle = NVC.R(paraStyle, paraMarkStyle, StylesReference);
                }
                answerOnParagraph.Style = paraStyle;
                // With no sibling and the cursor still at the top of BO.O, page-break-before is
                // not read, so needPageBreak stays false.
                if (siblingRef != null || originalY > originalMaxDim.G)
                    paraStyle.Y<Boolean>(BC, ref needPageBreak);
            }

            // When ME(ZMC.G) is true, anchored objects are regrouped before the inlines are
            // chained.
            if (answerOnParagraph.ME(ZMC.G) == true)
                answerOnParagraph.ReorderAnchoredObjects();
            // Chaining happens after ReorderAnchoredObjects, so Previous and Next follow the final
            // order of the tiles.
            answerOnParagraph.LinkInlines();

            // A GWD parent takes the path that moves the paragraph to another document; any other
            // parent records a pending shift instead.
            var pageOriented = parentNode is GWD;
            // Example: under a non-GWD parent, Y 900 with a pending 800 becomes 100 for the fit
            // test; a GWD parent drops the pending shift instead.
            if (pendingShift.First == true)
            {
                if (pageOriented == true)
                    pendingShift.C();
                else
                    originalY -= pendingShift.Second;
            }

            // Example: a sibling gap with G 50 and I 30 is kept at Y 70 (80 >= 70) but dropped at
            // Y 90.
            if (siblingRef != null)
            {
                if (siblingRef.Gaps != null)
                    foreach (var gap in siblingRef.Gaps)
                        if (gap.G + gap.I >= originalY)
                        {
                            if (answerOnParagraph.Gaps == null)
                                answerOnParagraph.Gaps = new List<NPD>();
                            answerOnParagraph.Gaps.Add(gap);
                        }
            }

            // Spacing comes from ROC.E when the paragraph has content and there is no sibling
            // marked ZMC.D, or whenever the cursor is away from the top of BO.O; otherwise it is
            // 0.
            var idealIndent = ((needNoMO == false) && ((siblingRef == null) || (siblingRef.ME(ZMC.D) == false))) || (originalY != originalMaxDim.G) ? ROC.E(siblingRef, answerOnParagraph, StylesReference) : 0d;
            var idealEnd = originalY + idealIndent;
            var realEnd = originalMaxDim.G + originalMaxDim.I;
            // Example: BO.O top 72 and height 648 give realEnd 720; Y 710 plus spacing 12 gives
            // 722, which is at or past realEnd, so this branch runs.
            if (idealEnd >= realEnd || needPageBreak == true)
            {
                // The tiles move into a new paragraph built in the document returned by
                // StylesReference.BB(), with that document's AO as parent, and the spacing is
                // dropped there.
                if (pageOriented == true)
                {
                    document = StylesReference.BB();
                    parentNode = document.AO as VCD;
                    var newAnswer = new NNC(document.CreateElement(String.Empty, JZC.B(1057), JZC.B(1060)) as VCD);
                    // With removeSource true the first paragraph is emptied; it is dropped without
                    // being appended anywhere.
                    answerOnParagraph.CopyInlinesTo(0, true, newAnswer);
                    newAnswer.BoundingBox.H = maxY;
                    answerOnParagraph = newAnswer;
                    idealIndent = 0d;
                }
                else
                {
                    // The shift grows by the height of BO.O, plus the overshoot when only space
                    // ran out; a forced page break instead sets ZMC.B on the paragraph.
                    pendingShift.First = true;
                    pendingShift.Second += originalMaxDim.I;
                    if (needPageBreak == false)
                        pendingShift.Second += (idealEnd - realEnd);
                    else
                        answerOnParagraph.TextFlags |= ZMC.B;
                }
            }

            // -1 means no preferred split index, since loop indices never reach it; numbering sets
            // 0 and the ZMC.C branch sets the index before the removed DXC.
            var hLineHeight = -1;
            // The cursor moves down by the spacing first, and the paragraph is then anchored at
            // the new cursor position.
            document.BO.N.Y += idealIndent;
            answerOnParagraph.BoundingBox.F = document.BO.N.X;
            answerOnParagraph.BoundingBox.G = document.BO.N.Y;

            // Formatter.G runs once the paragraph has its X and Y and before the height checks
            // below, which read BoundingBox.I and the inline positions.
            StylesReference.Formatter.G(answerOnParagraph);
            if (paraMarkStyle != null)
            {
                // The numbering mark is handled only after formatting, and hLineHeight 0 makes
                // index 0 the preferred split point.
                StylesReference.Numberer.J(answerOnParagraph, paraMarkStyle, StylesReference);
                hLineHeight = 0;
            }

            // Determine for paragraph vertical position with text wrapping.
            if (answerOnParagraph.Inlines.Count != 0)
            {
                // A trailing QOC adds LastLineHeight to the paragraph height.
                if (answerOnParagraph.Inlines[answerOnParagraph.Inlines.Count - 1] is QOC)
                    answerOnParagraph.BoundingBox.I += answerOnParagraph.LastLineHeight;

                var willFix = false;
                // When ZMC.C is set, the first DXC tile is removed, the flag is cleared, and one
                // of three outcomes follows.
                if (answerOnParagraph.ME(ZMC.C) == true)
                {
                    int i;
                    for (i = 0; i < answerOnParagraph.Inlines.Count; ++i)
                    {
                        // Only the first DXC is removed; i then holds its former index, or
                        // Inlines.Count when there was none.
                        if (answerOnParagraph.Inlines[i] is DXC)
                        {
                            answerOnParagraph.XF(i);
                            break;
                        }
                    }
                    answerOnParagraph.TextFlags &= ~ZMC.C;
                    // Nothing left: the paragraph is appended as it is and marked ZMC.D, after
                    // StylesReference.BB() has been called for a GWD parent.
                    if (answerOnParagraph.Inlines.Count == 0)
                    {
                        if (pageOriented == true)
                            StylesReference.BB();
                        parentNode.AppendChild(answerOnParagraph.BindingElement);
                        answerOnParagraph.TextFlags |= ZMC.D;
                        return answerOnParagraph;
                    }
                    else if (i == answerOnParagraph.Inlines.Count)
                    {
                        // Reached when no DXC was found, or when the removed DXC was the last
                        // tile, since the count then shrinks to i; the paragraph is drawn, the
                        // placeholder removed, then appended and marked ZMC.D.
                        answerOnParagraph.OD();
                        if (emptyMarkHolder != null)
                            answerOnParagraph.OF(emptyMarkHolder);
                        if (pageOriented == true)
                        {
                            var newPage = StylesReference.BB();
                        }
                        parentNode.AppendChild(answerOnParagraph.BindingElement);
                        answerOnParagraph.TextFlags |= ZMC.D;
                        return answerOnParagraph;
                    }
                    else
                    {
                        // Otherwise the tile just before the removed DXC (or index 0) becomes the
                        // preferred split, and willFix forces the split branch.
                        if (i > 0)
                            --i;
                        hLineHeight = i;
                        willFix = true;
                    }
                }
                // The check uses the cursor after spacing, minus any pending shift, so it matches
                // the shifted frame used above.
                idealEnd = document.BO.N.Y;
                if (pendingShift.First == true)
                    idealEnd -= pendingShift.Second;
                // When the bottom passes realEnd or a fix is forced, a GWD parent splits across
                // documents; any other parent calls DeferOverflow, which only flags tiles and
                // grows the shift.
                if (((idealEnd + answerOnParagraph.BoundingBox.I) > realEnd) || (willFix == true))
                {
                    if (pageOriented == true)
                    {
                        // The placeholder is removed before splitting so it is not carried into
                        // the part that moves on.
                        if (emptyMarkHolder != null)
                        {
                            answerOnParagraph.OF(emptyMarkHolder);
                            emptyMarkHolder = null;
                        }
                        // SplitAcrossPages may replace document and parentNode through ref,
                        // appends the parts that stay behind, and returns the part that continues.
                        answerOnParagraph = answerOnParagraph.SplitAcrossPages(ref document, ref parentNode, realEnd, hLineHeight, StylesReference);
                    }
                    else
                        answerOnParagraph.DeferOverflow(document, realEnd, hLineHeight);
                }
            }
            // Background and border are drawn only after the final height is known.
            answerOnParagraph.OD();

            // The cursor ends below this paragraph, ready for the next VE call.
            document.BO.N.Y += answerOnParagraph.BoundingBox.I;
            if (emptyMarkHolder != null)
                answerOnParagraph.OF(emptyMarkHolder);
            // This call appends the returned paragraph.
            parentNode.AppendChild(answerOnParagraph.BindingElement);
            return answerOnParagraph;
        }
        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity", Justification = "Impossible to reduce the complexity, this code is easy to understand.")]
        public static NVC WE(ParagraphPropertiesBaseStyle eLPBS, ONC StylesReference)
        {
            // Setter pack for a base paragraph style, read through typed properties in a fixed
            // order.
            var stylePack = new NVC(eLPBS);
            
            // Flow starts at the document default and is switched to right-to-left by a btLr text
            // direction or by BiDi; indentation and justification below use the updated value.
            var paragraphFlow = StylesReference.Defaults.FlowDirection;
            if (eLPBS.TextDirection != null && eLPBS.TextDirection.Val != null)
                switch (eLPBS.TextDirection.Val.Value)
                {
                    case TextDirectionValues.BottomToTopLeftToRight:
                        stylePack.Setters.Add(RSC.F(XB, paragraphFlow = FlowDirection.RightToLeft));
                        break;
                }
            // A BiDi element with no Val counts as on.
            if (eLPBS.BiDi != null && (eLPBS.BiDi.Val == null || eLPBS.BiDi.Val.Value == true))
                stylePack.Setters.Add(RSC.F(XB, paragraphFlow = FlowDirection.RightToLeft));
            // Contextual spacing is on when the element is present and its Val is missing, empty
            // or true.
            if (eLPBS.ContextualSpacing != null)
                stylePack.IsContextualSpacing = (eLPBS.ContextualSpacing.Val == null) || !eLPBS.ContextualSpacing.Val.HasValue || eLPBS.ContextualSpacing.Val.Value;
            if (eLPBS.Indentation != null)
                WYC.D(stylePack, eLPBS.Indentation, paragraphFlow, false);
            // Only this overload falls back to the document default; Left becomes Right in
            // right-to-left flow, Right becomes Left in left-to-right flow, and other defaults are
            // kept as they are.
            if (eLPBS.Justification != null)
                ApplyJustification(stylePack, eLPBS.Justification, paragraphFlow);
            else
                switch (StylesReference.Defaults.Justification)
                {
                    case TextAlignment.Left:
                        stylePack.Setters.Add(RSC.F(ZB, (paragraphFlow == FlowDirection.LeftToRight) ? StylesReference.Defaults.Justification : TextAlignment.Right));
                        break;
                    case TextAlignment.Right:
                        stylePack.Setters.Add(RSC.F(ZB, paragraphFlow == FlowDirection.RightToLeft ? StylesReference.Defaults.Justification : TextAlignment.Left));
                        break;
                    default:
                        stylePack.Setters.Add(RSC.F(ZB, StylesReference.Defaults.Justification));
                        break;
                }
            if (eLPBS.NumberingProperties != null)
                stylePack.IB(eLPBS.NumberingProperties, StylesReference);
            // A PageBreakBefore with no Val counts as on.
            if (eLPBS.PageBreakBefore != null)
                if (eLPBS.PageBreakBefore.Val == null || eLPBS.PageBreakBefore.Val.Value == true)
                    stylePack.Setters.Add(RSC.F(BC, true));
            // Borders, shading, line spacing and tabs are handed to NVC members of stylePack as
            // they are found.
            if (eLPBS.ParagraphBorders != null)
                stylePack.HB(eLPBS.ParagraphBorders, StylesReference);
            if (eLPBS.Shading != null)
                stylePack.FB<NNC>(eLPBS.Shading, StylesReference);
            if (eLPBS.SpacingBetweenLines != null)
                stylePack.DB(eLPBS.SpacingBetweenLines);
            if (eLPBS.TextAlignment != null)
                ApplyVerticalAlignment(stylePack, eLPBS.TextAlignment);
            if (eLPBS.Tabs != null)
                stylePack.JB(eLPBS.Tabs);

            return stylePack;
        }
        [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling", Justification = "Impossible to reduce the number of types to which it is coupled.")]
        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity", Justification = "Impossible to reduce the complexity, this code is easy to understand.")]
        public static NVC WE(ParagraphProperties eParaProps, ONC StylesReference)
        {
            // Setter pack for a paragraph's own properties, read by walking the children in order,
            // so a direction element affects only the indentation and justification that come
            // after it.
            var stylePack = new NVC(eParaProps);

            var paragraphFlow = StylesReference.Defaults.FlowDirection;

            foreach (var oxElement in eParaProps.Elements())
            {
                var oxTextDirection = oxElement as DocumentFormat.OpenXml.Wordprocessing.TextDirection;
                if(oxTextDirection != null)
                {
					// Only btLr switches the flow; other text direction values add nothing.
					if( oxTextDirection.Val != null && 
						oxTextDirection.Val.Value == TextDirectionValues.BottomToTopLeftToRight)
					{
                        stylePack.Setters.Add(RSC.F(XB, paragraphFlow = FlowDirection.RightToLeft));
					}
                    continue;
                }

                var oxBiDi = oxElement as DocumentFormat.OpenXml.Wordprocessing.BiDi;
                if (oxBiDi != null)
                {
                    // A BiDi element with no Val counts as on and sets right-to-left for the
                    // elements that follow.
                    if (oxBiDi.Val == null || oxBiDi.Val.Value == true)
                        stylePack.Setters.Add(RSC.F(XB, paragraphFlow = FlowDirection.RightToLeft));
                    continue;
                }

                var oxContextualSpacing = oxElement as DocumentFormat.OpenXml.Wordprocessing.ContextualSpacing;
                if (oxContextualSpacing != null)
                {
                    stylePack.IsContextualSpacing = (oxContextualSpacing.Val == null) || !oxContextualSpacing.Val.HasValue || oxContextualSpacing.Val.Value;
                    continue;
                }

                var oxInd = oxElement as DocumentFormat.OpenXml.Wordprocessing.Indentation;
                if (oxInd != null)
                {
                    // This call to WYC.D passes true where the other overloads pass false.
                    WYC.D(stylePack, oxInd, paragraphFlow, true);
                    continue;
                }

                var oxJc = oxElement as DocumentFormat.OpenXml.Wordprocessing.Justification;
                if (oxJc != null)
                {
                    ApplyJustification(stylePack, oxJc, paragraphFlow);
                    continue;
                }

                var oxNumProps = oxElement as DocumentFormat.OpenXml.Wordprocessing.NumberingProperties;
                if (oxNumProps != null)
                {
                    stylePack.IB(oxNumProps, StylesReference);
                    continue;
                }

                var oxPageBreakBefore = oxElement as DocumentFormat.OpenXml.Wordprocessing.PageBreakBefore;
                if (oxPageBreakBefore != null)
                {
                    if (oxPageBreakBefore.Val == null || oxPageBreakBefore.Val.Value == true)
                        stylePack.Setters.Add(RSC.F(BC, true));
                    continue;
                }

                var oxPBdr = oxElement as DocumentFormat.OpenXml.Wordprocessing.ParagraphBorders;
                if (oxPBdr != null)
                {
                    stylePack.HB(oxPBdr, StylesReference);
                    continue;
                }

                // A paragraph style id becomes Id, OpenXmlStyleType and BasedOn only when
                // StylesReference.X finds it; an unknown or empty id changes nothing.
                var oxPStyle = oxElement as DocumentFormat.OpenXml.Wordprocessing.ParagraphStyleId;
                if (oxPStyle != null)
                {
                    if (oxPStyle.Val != null)
                    {
                        var paraStyle = StylesReference.X(oxPStyle.Val.Value);
                        if (paraStyle != null)
                        {
                            stylePack.Id = oxPStyle.Val.Value;
                            stylePack.OpenXmlStyleType = paraStyle.OpenXmlStyleType;
                            stylePack.BasedOn = paraStyle;
                        }
                    }
                    continue;
                }

                // Section properties add their own direction setters but leave paragraphFlow
                // unchanged.
                var oxSectPr = oxElement as DocumentFormat.OpenXml.Wordprocessing.SectionProperties;
                if (oxSectPr != null)
                {
                    ApplySectionProperties(stylePack, oxSectPr);
                    continue;
                }

                var oxShd = oxElement as DocumentFormat.OpenXml.Wordprocessing.Shading;
                if (oxShd != null)
                {
                    stylePack.FB<NNC>(oxShd, StylesReference);
                    continue;
                }

                var oxSpacing = oxElement as DocumentFormat.OpenXml.Wordprocessing.SpacingBetweenLines;
                if (oxSpacing != null)
                {
                    stylePack.DB(oxSpacing);
                    continue;
                }

                var oxTextAlignment = oxElement as DocumentFormat.OpenXml.Wordprocessing.TextAlignment;
                if (oxTextAlignment != null)
                {
                    ApplyVerticalAlignment(stylePack, oxTextAlignment);
                    continue;
                }

                // Of the paragraph mark run properties only RunFonts and FontSize are read, to
                // become FC and GC; other run properties are ignored.
                var oxRPr = oxElement as DocumentFormat.OpenXml.Wordprocessing.ParagraphMarkRunProperties;
                if (oxRPr != null)
                {
                    foreach(var oxSubElement in oxRPr.Elements())
                    {
                        var oxRFonts = oxSubElement as DocumentFormat.OpenXml.Wordprocessing.RunFonts;
                        if(oxRFonts != null)
                        {
                            // A separate NVC receives CB's result, so only the resolved TMC.I
                            // family is copied into stylePack, as FC.
                            var runFontsRef = new NVC(eParaProps);
                            runFontsRef.CB(oxRFonts, StylesReference);
                            var fontFamily = (FontFamily)null;
                            if (runFontsRef.Y<FontFamily>(TMC.I, ref fontFamily))
                                stylePack.Setters.Add(RSC.F(FC, fontFamily));
                        }
                        else
                        {
                            var oxSz = oxSubElement as DocumentFormat.OpenXml.Wordprocessing.FontSize;
                            // FontSize counts only when it has a value; PQC.C converts it before
                            // it is stored as GC.
                            if (oxSz != null && oxSz.Val != null && oxSz.Val.HasValue)
                                stylePack.Setters.Add(RSC.F(GC, PQC.C(oxSz.Val.Value), false, true));
                        }
                    }
                    continue;
                }

                var oxTabs = oxElement as DocumentFormat.OpenXml.Wordprocessing.Tabs;
                if (oxTabs != null)
                {
                    stylePack.JB(oxTabs);
                    continue;
                }
            }

            return stylePack;
        }
        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity", Justification = "Impossible to reduce the complexity, this code is easy to understand.")]
        public static NVC WE(StyleParagraphProperties eSPP, ONC StylesReference)
        {
            // Setter pack for a style definition's paragraph properties; unlike the base-style
            // overload it adds no alignment when justification is absent.
            var stylePack = new NVC(eSPP);

            var paragraphFlow = StylesReference.Defaults.FlowDirection;
            if (eSPP.TextDirection != null && eSPP.TextDirection.Val != null)
                switch (eSPP.TextDirection.Val.Value)
                {
                    case TextDirectionValues.BottomToTopLeftToRight:
                        stylePack.Setters.Add(RSC.F(XB, paragraphFlow = FlowDirection.RightToLeft));
                        break;
                }
            if (eSPP.BiDi != null && (eSPP.BiDi.Val == null || eSPP.BiDi.Val.Value == true))
                stylePack.Setters.Add(RSC.F(XB, paragraphFlow = FlowDirection.RightToLeft));
            if (eSPP.ContextualSpacing != null)
                stylePack.IsContextualSpacing = (eSPP.ContextualSpacing.Val == null) || !eSPP.ContextualSpacing.Val.HasValue || eSPP.ContextualSpacing.Val.Value;
            if (eSPP.Indentation != null)
                WYC.D(stylePack, eSPP.Indentation, paragraphFlow, false);
            // Without a Justification element no ZB setter is added, so the value comes from
            // elsewhere in the merged style.
            if (eSPP.Justification != null)
                ApplyJustification(stylePack, eSPP.Justification, paragraphFlow);
            if (eSPP.NumberingProperties != null)
                stylePack.IB(eSPP.NumberingProperties, StylesReference);
            if (eSPP.PageBreakBefore != null)
                if (eSPP.PageBreakBefore.Val == null || eSPP.PageBreakBefore.Val.Value == true)
                    stylePack.Setters.Add(RSC.F(BC, true));
            if (eSPP.ParagraphBorders != null)
                stylePack.HB(eSPP.ParagraphBorders, StylesReference);
            if (eSPP.Shading != null)
                stylePack.FB<NNC>(eSPP.Shading, StylesReference);
            if (eSPP.SpacingBetweenLines != null)
                stylePack.DB(eSPP.SpacingBetweenLines);
            if (eSPP.TextAlignment != null)
                ApplyVerticalAlignment(stylePack, eSPP.TextAlignment);
            if (eSPP.Tabs != null)
               stylePack.JB(eSPP.Tabs);

            return stylePack;
        }
        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity", Justification = "Impossible to reduce the complexity, this code is easy to understand.")]
        public static NVC WE(PreviousParagraphProperties ePPrevP, ONC StylesReference)
        {
            // Setter pack for the previous paragraph properties, which, unlike the other typed
            // overloads, also resolves a paragraph style id.
            var stylePack = new NVC(ePPrevP);

            var paragraphFlow = StylesReference.Defaults.FlowDirection;
            if (ePPrevP.TextDirection != null && ePPrevP.TextDirection.Val != null)
                switch (ePPrevP.TextDirection.Val.Value)
                {
                    case TextDirectionValues.BottomToTopLeftToRight:
                        stylePack.Setters.Add(RSC.F(XB, paragraphFlow = FlowDirection.RightToLeft));
                        break;
                }
            if (ePPrevP.BiDi != null && (ePPrevP.BiDi.Val == null || ePPrevP.BiDi.Val.Value == true))
                stylePack.Setters.Add(RSC.F(XB, paragraphFlow = FlowDirection.RightToLeft));
            if (ePPrevP.ContextualSpacing != null)
                stylePack.IsContextualSpacing = (ePPrevP.ContextualSpacing.Val == null) || !ePPrevP.ContextualSpacing.Val.HasValue || ePPrevP.ContextualSpacing.Val.Value;
            if (ePPrevP.Indentation != null)
                WYC.D(stylePack, ePPrevP.Indentation, paragraphFlow, false);
            if (ePPrevP.Justification != null)
                ApplyJustification(stylePack, ePPrevP.Justification, paragraphFlow);
            if (ePPrevP.NumberingProperties != null)
                stylePack.IB(ePPrevP.NumberingProperties, StylesReference);
            if (ePPrevP.PageBreakBefore != null)
                if (ePPrevP.PageBreakBefore.Val == null || ePPrevP.PageBreakBefore.Val.Value == true)
                    stylePack.Setters.Add(RSC.F(BC, true));
            if (ePPrevP.ParagraphBorders != null)
                stylePack.HB(ePPrevP.ParagraphBorders, StylesReference);
            // Resolved the same way as in the child-walking overload: an unknown id changes
            // nothing.
            if (ePPrevP.ParagraphStyleId != null)
                if (ePPrevP.ParagraphStyleId.Val != null)
                {
                    var paraStyle = StylesReference.X(ePPrevP.ParagraphStyleId.Val.Value);
                    if (paraStyle != null)
                    {
                        stylePack.Id = ePPrevP.ParagraphStyleId.Val.Value;
                        stylePack.OpenXmlStyleType = paraStyle.OpenXmlStyleType;
                        stylePack.BasedOn = paraStyle;
                    }
                }
            if (ePPrevP.Shading != null)
                stylePack.FB<NNC>(ePPrevP.Shading, StylesReference);
            if (ePPrevP.SpacingBetweenLines != null)
                stylePack.DB(ePPrevP.SpacingBetweenLines);
            if (ePPrevP.TextAlignment != null)
                ApplyVerticalAlignment(stylePack, ePPrevP.TextAlignment);
            if (ePPrevP.Tabs != null)
                stylePack.JB(ePPrevP.Tabs);

            return stylePack;
        }
        /// <summary>
        /// Allows for creating a copy of this object.
        /// </summary>
        /// <param name="newDoc">Document object that will contain the copied object.</param>
        /// <returns>A brand-new copy of this object ready to be inserted into another document.</returns>
        public override SMC ND(JWD newDoc)
        {
            // The copy is built in newDoc with removeSource false, so this paragraph keeps its
            // tiles; CopyInlinesTo also copies DE, LastLineHeight, Style and some own content.
            var result = new NNC(newDoc.CreateElement(String.Empty, JZC.B(1057), JZC.B(1060)) as VCD);
            CopyInlinesTo(0, false, result);
            result.TextFlags = this.TextFlags;
            result.BoundingBox.F = BoundingBox.F;
            result.BoundingBox.G = BoundingBox.G;
            result.BoundingBox.H = BoundingBox.H;
            result.BoundingBox.I = BoundingBox.I;
            return result;
        }
        /// <summary>
        /// Used for drawing all stuff that is not tied to text inlines.
        /// </summary>
        public override void OD()
        {
            // Without a style nothing is drawn, not even a border.
            if (Style == null)
                return;
            Brush backgroundColor = null;
            // The background uses the KD rectangle, so it spans the first row's top and the
            // indentation widening.
            if (Style.Y<Brush, NNC>(TMC.H, ref backgroundColor))
            {
                // The current first child is passed to LWC.NF, and a new element is appended only
                // when there is no first child.
                var itsBackground = BindingElement.FirstChild as VCD;
                var itsRect = LWC.NF(BindingElement.SP, itsBackground, KD, backgroundColor);
                if (itsBackground == null)
                    BindingElement.AppendChild(itsRect.BindingElement);
                // TD and CopyInlinesTo find the background again by this DE value.
                itsRect.DE = JZC.B(2971);
                OwnContent.Add(itsRect);
            }
            ASC itsBorderPen = null;
            // The border is drawn through YF, which hands KD and OwnContent to ASC.K.
            if (Style.Y<ASC>(R, ref itsBorderPen))
                YF(itsBorderPen);
        }
        public override void RD(Double dX, Double dY)
        {
            // Inlines and own content move by the same offsets as the base.
            base.RD(dX, dY);
            foreach (var inline in Inlines)
                inline.RD(dX, dY);
            foreach (var imageObject in OwnContent)
                imageObject.RD(dX, dY);
            // After an upward move the top is read back from KD, so it follows the first row
            // rather than the shifted box.
            if (dY < 0d)
                BoundingBox.G = KD.G;
        }
        public override void SD(Double X, Double Y, Double dZ, Double maxX, Double maxY, FlowDirection leftToRight, ONC StylesReference)
        {
            // Offsets are measured from the old position, then the box is set to the absolute X
            // and Y, and every inline and own item moves by the same offsets.
            var deltaX = X - BoundingBox.F;
            var deltaY = Y - BoundingBox.G;
            BoundingBox.F = X;
            BoundingBox.G = Y;
            foreach (var inline in Inlines)
            {
                // An inline's LD is used as its base X unless it is -1, in which case its
                // BoundingBox.F is used.
                var tX = inline.LD;
                if (tX == -1d)
                    tX = inline.BoundingBox.F;
                inline.SD(tX + deltaX, inline.BoundingBox.G + deltaY, 0, maxX, maxY, leftToRight, StylesReference);
            }
            foreach (var oxElem in OwnContent)
                oxElem.SD(oxElem.BoundingBox.F + deltaX, oxElem.BoundingBox.G + deltaY, 0, maxX, maxY, leftToRight, StylesReference);
        }
        public override void TD(NPD r)
        {
            // Only the first LWC whose DE marks it as the background is handled.
            foreach (var rect in OwnContent)
            {
                var itsRect = rect as LWC;
                if (itsRect != null)
                    if (itsRect.DE == JZC.B(2971))
                    {
                        // A null rectangle removes the background from OwnContent and from its
                        // parent node.
                        if (r == null)
                        {
                            OwnContent.Remove(itsRect);
                            var drop = itsRect.BindingElement.ParentNode.RemoveChild(itsRect.BindingElement);
                            return;
                        }
                        // Each differing edge is written both to the bounding box and to its
                        // matching LD, MD, SE or CH member.
                        if (r.F != itsRect.BoundingBox.F)
                            itsRect.LD = itsRect.BoundingBox.F = r.F;
                        if (r.G != itsRect.BoundingBox.G)
                            itsRect.MD = itsRect.BoundingBox.G = r.G;
                        if (r.H != itsRect.BoundingBox.H)
                            itsRect.SE = itsRect.BoundingBox.H = r.H;
                        if (r.I != itsRect.BoundingBox.I)
                            itsRect.CH = itsRect.BoundingBox.I = r.I;
                        return;
                    }
            }
        }
        public override Int32 WD(Double maxY, Boolean hasParent)
        {
            // Result is 1, 0 or -1; an empty paragraph gives 1 unless ME(ZMC.B) or UD > maxY, then
            // -1 when taller than BO.O or without a parent, otherwise 0.
            if (Inlines.Count == 0)
                return ME(ZMC.B) || (UD > maxY) ?
                    ((BoundingBox.I > BindingElement.SP.BO.O.I) ? -1 : ((hasParent == false) ? -1 : 0)) : 1;
            // Rows are counted by rising LF values; example: LF values 10, 10, 22 give rows 1, 1,
            // 2.
            var iLineCount = 0;
            var rowLastX = Double.NegativeInfinity;
            Double realX;
            for (var i = 0; i < Inlines.Count; ++i)
            {
                var inlineTile = Inlines[i];
                if (inlineTile.CE == true)
                    continue;
                if (inlineTile.IsFormatted == false)
                    continue;
                // CE tiles and tiles not yet formatted are skipped, so they neither open a row nor
                // trigger the result.
                var rowMaxX = inlineTile.LF;
                if (rowMaxX > rowLastX)
                {
                    ++iLineCount;
                    rowLastX = rowMaxX;
                }
                realX = inlineTile.UD;
                // At the first tile flagged ZMC.B or with UD > maxY: -1 when that tile is taller
                // than BO.O, 0 past the first row, and on the first row -1 without a parent,
                // otherwise 0.
                if (inlineTile.ME(ZMC.B) || (realX > maxY))
                    return (inlineTile.BoundingBox.I > BindingElement.SP.BO.O.I) ? -1 : ((iLineCount != 1) ? 0 : ((hasParent == false) ? -1 : 0));
            }
            return 1;
        }
        public override Boolean XD(TMC other, Double maxX, out Double offsetY)
        {
            // Works only against another NNC with the same tile count, position and UF total; any
            // mismatch returns false with offsetY 0.
            offsetY = 0d;

            var copy = other as NNC;
            if (copy == null)
                return false;
            // Checked in this order: type, tile count, left, top, UF.
            if (Inlines.Count != copy.Inlines.Count)
                return false;
            if (BoundingBox.F != copy.BoundingBox.F)
                return false;
            if (BoundingBox.G != copy.BoundingBox.G)
                return false;
            if (UF != copy.UF)
                return false;
            // An empty paragraph that is flagged or reaches past maxX gets ZMC.F and false when
            // taller than BO.O, otherwise ZMC.E and true.
            if (Inlines.Count == 0)
            {
                if (ME(ZMC.B) || (UD > maxX))
                    if (BoundingBox.I > copy.BindingElement.SP.BO.O.I)
                        TextFlags |= ZMC.F;
                    else
                    {
                        TextFlags |= ZMC.E;
                        return true;
                    }
                return false;
            }
            for (var i = 0; i < Inlines.Count; ++i)
            {
                var inlineTile = Inlines[i];
                if (inlineTile.CE == true)
                    continue;
                var realX = inlineTile.UD;
                // Only the first CE-free tile flagged ZMC.B or with UD > maxX decides the result.
                if ((inlineTile.ME(ZMC.B)) || (realX > maxX))
                    if (inlineTile.BoundingBox.I > copy.BindingElement.SP.BO.O.I)
                    {
                        // A tile taller than BO.O that reaches past maxX shrinks the height by the
                        // overshoot and drops every non-CE tile whose KD top is at or past maxX;
                        // ZMC.F is set and false returned.
                        if (realX > maxX)
                        {
                            BoundingBox.I -= (realX - maxX);
                            for (i = 0; i < Inlines.Count; ++i)
                            {
                                inlineTile = Inlines[i];
                                if (inlineTile.CE == true)
                                    continue;
                                var bx = inlineTile.KD;
                                if (bx.G >= maxX)
                                    XF(i--);
                            }
                        }
                        TextFlags |= ZMC.F;
                        return false;
                    }
                    else
                    {
                        // Example: top 100, tile UD 400 and tile height 20 give 380 > 100, so the
                        // height becomes 280, offsetY -280, and the copy gets the old height minus
                        // 280.
                        var oldBBoxHeight = BoundingBox.I;
                        realX -= inlineTile.BoundingBox.I;
                        if (Math.Round(realX, 12) > Math.Round(BoundingBox.G, 12))
                        {
                            BoundingBox.I = realX - BoundingBox.G;
                            oldBBoxHeight -= BoundingBox.I;
                            offsetY = -BoundingBox.I;
                        }
                        // The copy is emptied of tiles and own content before the tail from index
                        // i is moved into it.
                        while (copy.Inlines.Count != 0)
                            copy.XF(0);
                        while (copy.OwnContent.Count != 0)
                        {
                            var elem = copy.OwnContent[0];
                            var d = elem.BindingElement.ParentNode.RemoveChild(elem.BindingElement);
                            copy.OwnContent.RemoveAt(0);
                        }
                        // The tail moves with removeSource true, then both paragraphs redraw
                        // background and border for their new heights.
                        CopyInlinesTo(i, true, copy);
                        OD();
                        copy.BoundingBox.I = oldBBoxHeight;
                        copy.OD();
                        return true;
                    }
            }
            return false;
        }
        public override Boolean YD(ZMC flags)
        {
            // Removes every tile, keeping OwnContent, and always returns false.
            while (Inlines.Count > 0)
                XF(0);
            return false;
        }
        public override Boolean YD(Double maxX, out Double offsetY)
        {
            offsetY = 0d;
            // Rounding to 12 digits stops floating-point noise from counting as overflow; an
            // overshoot of up to 1 unit returns false and keeps every tile.
            var xShift = Math.Round(maxX, 12) - Math.Round(UD, 12);
            if (xShift >= -1d)
                return false;
            var countEmptyInline = 0;
            for (var i = 0; i < Inlines.Count; ++i)
            {
                var inlineTile = Inlines[i];
                if (inlineTile.CE)
                {
                    ++countEmptyInline;
                    continue;
                }
                // Tiles whose KD top is at or past maxX are removed; i-- keeps the loop on the
                // tile that slid into this index.
                var bounds = inlineTile.KD;
                if (bounds.G >= maxX)
                    XF(i--);
                else
                {
                    // Example: maxX 700 and a kept tile with top 690 and height 20 give offsetY
                    // 10, the largest overshoot among the kept tiles.
                    xShift = (bounds.G + bounds.I) - maxX;
                    if (xShift > offsetY)
                        offsetY = xShift;
                }
            }
            // True when only CE tiles, or none, remain.
            return (Inlines.Count - countEmptyInline) == 0;
        }
        public TextRun BE(Int32 position, ONC StylesReference)
        {
            // Walks the tiles adding AE until the running count reaches or passes position.
            var numChars = 0;
            for (var i = 0; ; ++i)
            {
                XMC inlineTile;
                // Past the last tile: a position inside the last tile splits it, and any later
                // position gives a one-character TextEndOfParagraph.
                if (i == Inlines.Count)
                    if (numChars > position)
                    {
                        inlineTile = Inlines[--i];
                        var itsParaMarkHolder = inlineTile as ZRC;
                        var holder = itsParaMarkHolder.FF(inlineTile.AE - (numChars - position));
                        var scrap = inlineTile.BindingElement.ParentNode.InsertAfter(holder.BindingElement, inlineTile.BindingElement);
                        Inlines.Insert(++i, holder);
                        holder.Position = position;
                        return holder.BE(StylesReference);
                    }
                    else
                        return new TextEndOfParagraph(1);
                // Example: AE values 5 and 4 with position 5 return the second tile's run
                // directly.
                if (numChars == position)
                {
                    inlineTile = Inlines[i];
                    inlineTile.Position = position;
                    return inlineTile.BE(StylesReference);
                }
                else if (numChars > position)
                {
                    // Example: AE values 5 and 4 with position 3 split the first tile by FF(3);
                    // the tail is inserted after it in both the element tree and Inlines.
                    inlineTile = Inlines[--i];
                    var itsParaMarkHolder = inlineTile as ZRC;
                    var holder = itsParaMarkHolder.FF(inlineTile.AE - (numChars - position));
                    var scrap = inlineTile.BindingElement.ParentNode.InsertAfter(holder.BindingElement, inlineTile.BindingElement);
                    Inlines.Insert(++i, holder);
                    holder.Position = position;
                    return holder.BE(StylesReference);
                }
                numChars += Inlines[i].AE;
            }
        }
        /// <summary>
        /// Adds a new item to the end of the Inlines child collection.
        /// </summary>
        /// <param name="t">Tile to add.</param>
        public void VF(XMC t)
        {
            // A tile without an element is kept only in Inlines, so list order and child order can
            // differ.
            if (t.BindingElement != null)
                BindingElement.AppendChild(t.BindingElement);
            Inlines.Add(t);
        }
        /// <summary>
        /// Adds a new item to the beginning of the Inlines child collection.
        /// </summary>
        /// <param name="t">Tile to add.</param>
        public void WF(XMC t)
        {
            // Prepending keeps the tile first in both the element tree and the list.
            if (t.BindingElement != null)
                BindingElement.PrependChild(t.BindingElement);
            Inlines.Insert(0, t);
        }
        /// <summary>
        /// Removes the first occurrence of a specific tile from the Inlines child collection.
        /// </summary>
        /// <param name="t">Tile to remove.</param>
        /// <returns>True if tile is successfully removed; otherwise, false.</returns>
        public Boolean OF(XMC t)
        {
            if (Inlines.Remove(t) == true)
            {
                // A tile whose element sits under a nested node removes that whole node from
                // BindingElement, not just the tile's element.
                if (t.BindingElement != null)
                    if (t.BindingElement.ParentNode != BindingElement)
                        BindingElement.RemoveChild(t.BindingElement.ParentNode);
                    else
                        BindingElement.RemoveChild(t.BindingElement);
                return true;
            }
            return false;
        }
        /// <summary>
        /// Removes the Inlines child item at a specified index.
        /// </summary>
        /// <param name="index">Index of item to remove.</param>
        public void XF(Int32 index)
        {
            var tile = Inlines[index];
            // Same removal rule as OF, by index; the caller must still adjust any loop index, as
            // the XF(i--) calls do.
            if (tile.BindingElement != null)
                if (tile.BindingElement.ParentNode != BindingElement)
                    BindingElement.RemoveChild(tile.BindingElement.ParentNode);
                else
                    BindingElement.RemoveChild(tile.BindingElement);
            Inlines.RemoveAt(index);
        }
        /// <summary>
        /// Adds a frame around the bounding rectangle of the paragraph.
        /// </summary>
        /// <remarks>
        /// The actual painting of the frame is done along with painting borders for the paragraph.
        /// </remarks>
        /// <param name="pen">Vector graphic pen.</param>
        public void YF(ASC pen)
        {
            // The frame uses KD, the same rectangle as the background in OD.
            ASC.K(pen, this, KD, OwnContent);
        }
        /// <summary>
        /// Adds an arbitrary geometric object to this paragraph.
        /// </summary>
        /// <param name="sect">Object to add.</param>
        /// <param name="ind">Paragraph indentation specified earlier.</param>
        /// <param name="StylesReference">ONC object (OpenXmlStyles).</param>
        public void ZF(SMC sect, JWC ind, ONC StylesReference)
        {
            // A section wider than the indentation offset can push the first line; the section is
            // added to OwnContent and the tree either way.
            if (sect.BoundingBox.H > ind.Offset)
                if (Style != null)
                {
                    var paragraphFlow = StylesReference.AB(Style);
                    var leftToRight = paragraphFlow == FlowDirection.LeftToRight;
                    // The trailing edge is the right edge in left-to-right flow and the left edge
                    // in right-to-left flow; the shift applies only when it passes
                    // FirstLineMetrics.Start.
                    var currentX = leftToRight ? sect.BoundingBox.F + sect.BoundingBox.H : sect.BoundingBox.F;
                    if (leftToRight ? currentX > FirstLineMetrics.Start : currentX < FirstLineMetrics.Start)
                    {
                        // The start point is the left edge of BO.O, or its right edge in
                        // right-to-left flow, then adjusted by CXC.GH.
                        var initialX = leftToRight ? BindingElement.SP.BO.O.F : BindingElement.SP.BO.O.F + BindingElement.SP.BO.O.H;
                        initialX = CXC.GH(currentX, initialX, paragraphFlow);
                        WYC regulator = null;
                        Style.Y<WYC>(AC, ref regulator);
                        if (regulator == null)
                        {
                            regulator = new WYC();
                            Style.Setters.Add(RSC.F(AC, regulator));
                        }
                        // Example: first-line start 100, adjusted start point 160 and left
                        // indentation 20 give a correction of 40, added to FirstLine.
                        var correction = Math.Abs(initialX - FirstLineMetrics.Start);
                        if (leftToRight)
                        {
                            if (regulator.Left != null)
                                correction -= regulator.Left.Value;
                        }
                        else
                            if (regulator.Right != null)
                                correction -= regulator.Right.Value;
                        // A missing FirstLine is created as SRC(0, true) before the correction is
                        // added.
                        if (regulator.FirstLine == null)
                            regulator.FirstLine = new SRC(0, true);
                        regulator.FirstLine.Value += correction;
                        // A local reset (false) keeps FirstLineMetrics and position, then
                        // Formatter.G formats the paragraph again with the new indentation.
                        AG(false);
                        StylesReference.Formatter.G(this);
                    }
                }
            // Added after any reformatting, and appended at the end of the element's children.
            OwnContent.Add(sect);
            BindingElement.AppendChild(sect.BindingElement);
        }
        /// <summary>
        /// Resets the layout of the paragraph so that it can be formatted again.
        /// </summary>
        /// <param name="isCallerTop">Distinguishes top-most caller from local fixers.</param>
        public void AG(Boolean isCallerTop)
        {
            // Only the top-level caller clears FirstLineMetrics and moves the box to the document
            // cursor.
            if (isCallerTop == true)
            {
                FirstLineMetrics = null;
                BoundingBox.F = BindingElement.SP.BO.N.X;
                BoundingBox.G = BindingElement.SP.BO.N.Y;
            }
            // With no tiles the height is kept; otherwise it goes to 0 and every tile is marked
            // unformatted for the next Formatter.G pass.
            if (Inlines.Count == 0)
                return;
            BoundingBox.I = 0.0d;
            foreach (var inline in Inlines)
                inline.IsFormatted = false;
        }
        private static void ApplyJustification(NVC stylePack, DocumentFormat.OpenXml.Wordprocessing.Justification eJc, FlowDirection paragraphFlow)
        {
            // No value means no ZB setter; values other than the six handled below add nothing
            // either.
            if (eJc.Val == null)
                return;
            switch (eJc.Val.Value)
            {
                case JustificationValues.Left:
                    stylePack.Setters.Add(RSC.F(ZB, TextAlignment.Left));
                    break;
                case JustificationValues.Center:
                    stylePack.Setters.Add(RSC.F(ZB, TextAlignment.Center));
                    break;
                case JustificationValues.Right:
                    stylePack.Setters.Add(RSC.F(ZB, TextAlignment.Right));
                    break;
                case JustificationValues.Both:
                    stylePack.Setters.Add(RSC.F(ZB, TextAlignment.Justify));
                    break;
                // Start and End follow the flow: in right-to-left flow Start gives Right and End
                // gives Left.
                case JustificationValues.Start:
                    stylePack.Setters.Add(RSC.F(ZB, paragraphFlow == FlowDirection.RightToLeft ? TextAlignment.Right : TextAlignment.Left));
                    break;
                case JustificationValues.End:
                    stylePack.Setters.Add(RSC.F(ZB, paragraphFlow == FlowDirection.RightToLeft ? TextAlignment.Left : TextAlignment.Right));
                    break;
            }
        }
        private static void ApplyVerticalAlignment(NVC stylePack, DocumentFormat.OpenXml.Wordprocessing.TextAlignment eTA)
        {
            if (eTA.Val == null)
                return;
            // The Open XML value is stored as is, without conversion.
            stylePack.Setters.Add(RSC.F(YB, eTA.Val.Value));
        }
        private static void ApplySectionProperties(NVC stylePack, DocumentFormat.OpenXml.Wordprocessing.SectionProperties eSectPr)
        {
            // Only text direction and BiDi are read from section properties; every other child is
            // ignored.
            foreach (var oxElement in eSectPr.Elements())
            {
                var oxTextDirection = oxElement as DocumentFormat.OpenXml.Wordprocessing.TextDirection;
                if (oxTextDirection != null)
                {
                    // lrTb and tbRl give left-to-right, btLr and lrTbV give right-to-left, and any
                    // other value adds nothing.
                    if (oxTextDirection.Val == null)
                        continue;
                    switch (oxTextDirection.Val.Value)
                    {
                        case TextDirectionValues.LefToRightTopToBottom:
                        case TextDirectionValues.TopToBottomRightToLeft:
                            stylePack.Setters.Add(RSC.F(XB, FlowDirection.LeftToRight));
                            break;
                        case TextDirectionValues.BottomToTopLeftToRight:
                        case TextDirectionValues.LefttoRightTopToBottomRotated:
                            stylePack.Setters.Add(RSC.F(XB, FlowDirection.RightToLeft));
                            break;
                    }
                    continue;
                }
                var oxBiDi = oxElement as DocumentFormat.OpenXml.Wordprocessing.BiDi;
                if (oxBiDi != null)
                {
                    if (oxBiDi.Val == null || oxBiDi.Val.Value == true)
                        stylePack.Setters.Add(RSC.F(XB, FlowDirection.RightToLeft));
                    continue;
                }
            }
        }
        private static Boolean HasBackgroundOrBorder(NVC pStyle)
        {
            // Same style queries OD uses, so VE adds a placeholder only when OD would draw
            // something.
            Brush paraBackground = null;
            if (pStyle.Y<Brush, NNC>(TMC.H, ref paraBackground))
                return true;
            ASC paraBorders = null;
            if (pStyle.Y<ASC>(R, ref paraBorders))
                return true;
            return false;
        }
        private void LinkInlines()
        {
            if (Inlines.Count == 0)
                return;
            // Each neighbour pair is linked both ways; the first tile's Previous and the last
            // tile's Next are not touched.
            XMC prev = null;
            foreach (var inline in Inlines)
            {
                if (prev != null)
                {
                    prev.Next = inline;
                    inline.Previous = prev;
                }
                prev = inline;
            }
        }
        private void ReorderAnchoredObjects()
        {
            List<XMC> leftAnchoredObjects = null, rightAnchoredObjects = null;
            // YMC tiles with wrapping style EQC.D are hidden and moved to the end in their
            // original order; those with EQC.C are hidden and moved to the front.
            for (var i = 0; i < Inlines.Count; ++i)
            {
                var oxTile = Inlines[i] as YMC;
                if (oxTile != null)
                {
                    if (oxTile.Wrapping != null)
                    {
                        switch (oxTile.Wrapping.Style)
                        {
                            case EQC.D:
                                if (leftAnchoredObjects == null)
                                    leftAnchoredObjects = new List<XMC>();
                                oxTile.IsHidden = true;
                                leftAnchoredObjects.Add(oxTile);
                                XF(i--);
                                break;
                            case EQC.C:
                                if (rightAnchoredObjects == null)
                                    rightAnchoredObjects = new List<XMC>();
                                oxTile.IsHidden = true;
                                rightAnchoredObjects.Add(oxTile);
                                XF(i--);
                                break;
                        }
                    }
                }
            }
            // Left anchors are appended in the order found.
            if (leftAnchoredObjects != null)
                foreach (var leftAnchoredObject in leftAnchoredObjects)
                    VF(leftAnchoredObject);
            // Each right anchor is prepended in turn, so they end up at the front in reverse
            // order; example: C1, C2 become C2, C1.
            if (rightAnchoredObjects != null)
                foreach (var rightAnchoredObject in rightAnchoredObjects)
                    WF(rightAnchoredObject);
        }
        /// <summary>
        /// Copies the inline tiles of this paragraph, starting at a given index, into another paragraph.
        /// </summary>
        /// <param name="startIndex">Starting index of inline tiles.</param>
        /// <param name="removeSource">Flag that says whether the tiles need to be destroyed or retained.</param>
        /// <param name="newParagraph">Copied content destination node.</param>
        private void CopyInlinesTo(Int32 startIndex, Boolean removeSource, NNC newParagraph)
        {
            // The loop reads Count on every pass, because removeSource shrinks the list and i--
            // holds the index.
            for (var i = startIndex; ; ++i)
            {
                var pastImages = false;
                if (i == Inlines.Count)
                    break;
                var copyTo = Inlines[i];
                if (copyTo.BindingElement != null)
                {
                    // A tile under a nested node makes that node this paragraph's substitution,
                    // and a shallow import of the paragraph element, appended to the target,
                    // becomes the target's substitution, so XF and VF below act on those nodes.
                    var pastImgLak = copyTo.BindingElement.ParentNode;
                    if (pastImgLak != BindingElement)
                    {
                        pastImages = true;
                        BindingElementSubstitution = copyTo.BindingElement.ParentNode as VCD;
                        var newBindingElement = newParagraph.BindingElement.SP.ImportNode(this.BindingElement, false) as VCD;
                        var junk = newParagraph.BindingElement.AppendChild(newBindingElement);
                        newParagraph.BindingElementSubstitution = newBindingElement;
                    }
                }
                // The link from the previous tile is cut, so the moved tile starts a new chain.
                if (copyTo.Previous != null)
                    copyTo.Previous.Next = null;
                // When moving, the tile's decoration elements are removed from their parents
                // before the tile itself is removed.
                if (removeSource == true)
                {
                    if (copyTo.Decorations != null)
                        foreach (var decorator in copyTo.Decorations)
                        {
                            var crumb = decorator.BindingElement.ParentNode.RemoveChild(decorator.BindingElement);
                        }
                    XF(i--);
                }
                // The tile is cloned into the target document, appended to the target, and QD is
                // called with its new parent node and element.
                copyTo = copyTo.ND(newParagraph.BindingElement.SP) as XMC;
                newParagraph.VF(copyTo);
                if (copyTo.BindingElement != null)
                    copyTo.QD(copyTo.BindingElement.ParentNode, copyTo.BindingElement);
                // Both substitutions are cleared after each such tile, so the next tile starts
                // from the plain elements.
                if (pastImages == true)
                    BindingElementSubstitution = newParagraph.BindingElementSubstitution = null;
            }
            // DE, LastLineHeight and a copy of the style go to the target.
            newParagraph.DE = DE;
            newParagraph.LastLineHeight = LastLineHeight;
            if (Style != null)
            {
                newParagraph.Style = Style.S();
                // At a split, Bottom is cleared on the border read from this style and Top on the
                // border read from the target's style.
                if (startIndex != 0)
                {
                    ASC border = null;
                    if (Style.Y<ASC>(R, ref border))
                        border.Bottom = null;
                    if (newParagraph.Style.Y<ASC>(R, ref border))
                        border.Top = null;
                }
            }
            // Own content with DE 2978 goes to the target only when copying from index 0, and is
            // moved rather than copied when removeSource is true.
            for (var copyFrom = 0; copyFrom < OwnContent.Count; ++copyFrom)
            {
                var tryCopyShape = OwnContent[copyFrom];
                var sharedElement = false;
                Boolean copyWrapping = sharedElement, removeWrapped = sharedElement, copyBeforeText = sharedElement;
                // The background, DE 2971, is always copied and prepended so it comes before the
                // text elements; every other own item stays behind.
                if (tryCopyShape.DE == JZC.B(2978))
                {
                    if (startIndex == 0)
                    {
                        copyWrapping = true;
                        removeWrapped = removeSource;
                    }
                }
                else if (tryCopyShape.DE == JZC.B(2971))
                    copyWrapping = copyBeforeText = true;
                if (copyWrapping == true)
                {
                    var newInstance = tryCopyShape.ND(newParagraph.BindingElement.SP);
                    newParagraph.OwnContent.Add(newInstance);
                    if (copyBeforeText == true)
                        newParagraph.BindingElement.PrependChild(newInstance.BindingElement);
                    else
                        newParagraph.BindingElement.AppendChild(newInstance.BindingElement);
                    if (removeWrapped == true)
                    {
                        OwnContent.RemoveAt(copyFrom--);
                        var bye = BindingElement.RemoveChild(tryCopyShape.BindingElement);
                    }
                }
            }
        }
        private NNC SplitAcrossPages(ref JWD document, ref VCD finalPlaceTheyGo, Double realX, Int32 preferred, ONC StylesReference, Boolean continueForward = false)
        {
            // realX is the lower limit of the current document; the first tile at the preferred
            // index or with UD past realX becomes the split point.
            var touchedAbove = false;
            for (var i = 0; i < Inlines.Count; ++i)
            {
                var inlineTile = Inlines[i];

                var realX1 = inlineTile.UD;
                // A fixed-position, fixed-size tile with EQC.B wrapping whose UD is within BO.K
                // never starts a split; if its UD is past realX it sets touchedAbove, which forces
                // the transplant to be formatted again.
                if (inlineTile.HasFixedPosition == true)
                    if ((inlineTile.HasFixedSize == true) && (inlineTile.Wrapping != null) && (inlineTile.Wrapping.Style == EQC.B))
                        if (realX1 <= document.BO.K)
                        {
                            if (realX1 > realX)
                                touchedAbove = true;
                            continue;
                        }
                if ((preferred == i) || (realX1 > realX))
                {
                    var origBBoxHeight = BoundingBox.I;
                    // Example: top 600, kept height 140 and BO.O top 72 give deltaY 72 - 600 - 140
                    // = -668, which moves the split tile's top from 740 to 72.
                    var deltaY = document.BO.O.G - BoundingBox.G;
                    realX1 -= inlineTile.BoundingBox.I;
                    if (realX1 > BoundingBox.G)
                    {
                        BoundingBox.I = realX1 - BoundingBox.G;
                        origBBoxHeight -= BoundingBox.I;
                        deltaY -= BoundingBox.I;
                    }
                    else if ((deltaY == 0) && (i == 0))
                    {
                        // A split at the first tile of a paragraph already at the top of BO.O
                        // covers the rest of the page and moves on one tile; if nothing follows,
                        // this paragraph is returned as it is.
                        var fixForOddness = CoverRemainder(realX);
                        ++i;
                        if (i == Inlines.Count)
                            return this;
                    }
                    var oldProperParent = finalPlaceTheyGo;
                    // The tail goes to the document StylesReference.BB() returns, under its AO
                    // node; both come back to the caller through ref.
                    document = StylesReference.BB();
                    finalPlaceTheyGo = document.AO as VCD;

                    var transplant = new NNC(document.CreateElement(String.Empty, JZC.B(1057), JZC.B(1060)) as VCD);
                    CopyInlinesTo(i, true, transplant);
                    // The part that stays is drawn and appended to the old parent only when it
                    // still has tiles.
                    if (Inlines.Count > 0)
                    {
                        OD();
                        oldProperParent.AppendChild(BindingElement);
                    }
                    // The transplant takes this box with the height that was cut off, and RD moves
                    // it by deltaY; as the shift is upward, RD rereads the top from KD.
                    transplant.BoundingBox.F = BoundingBox.F;
                    transplant.BoundingBox.G = BoundingBox.G;
                    transplant.BoundingBox.H = BoundingBox.H;
                    transplant.BoundingBox.I = origBBoxHeight;
                    transplant.RD(0, deltaY);
                    if (touchedAbove == true)
                    {
                        transplant.AG(true);
                        StylesReference.Formatter.G(transplant);
                    }
                    // A transplant still too tall for its new document is drawn and appended here;
                    // further parts follow by recursion with continueForward true and no preferred
                    // index.
                    if ((document.BO.N.Y + transplant.BoundingBox.I) > realX)
                    {
                        transplant.OD();
                        finalPlaceTheyGo.AppendChild(transplant.BindingElement);

                        // If this paragraph was emptied, the transplant only gets a cover
                        // rectangle: always when continuing, and on the first pass only when it
                        // starts at or above the top of BO.O and is taller than BO.O.
                        if (VD == true)
                            if (continueForward == true)
                                return transplant.CoverRemainder(realX);
                            else
                            {
                                var maxDim = document.BO.O;
                                if (transplant.BoundingBox.G <= maxDim.G)
                                    if (transplant.BoundingBox.I > maxDim.I)
                                        return transplant.CoverRemainder(realX);
                            }
                        // The recursive call returns the last part, which VE appends.
                        return transplant.SplitAcrossPages(ref document, ref finalPlaceTheyGo, realX, -1, StylesReference, true);
                    }
                    return transplant;
                }
            }
            return this;
        }
        private void DeferOverflow(JWD Model, Double realX, Int32 preferred)
        {
            // Height of BO.O, added to the shift and to the limit once for each tile that
            // overflows.
            var sectionSizeFix = Model.BO.O.I;
            for (var i = 0; i < Inlines.Count; ++i)
            {
                var inlineTile = Inlines[i];
                Double realX1;
                realX1 = inlineTile.UD;
                // Each tile at the preferred index or past the limit is flagged ZMC.B, the
                // paragraph gets ZMC.C, and the shift grows by the height of BO.O plus any
                // overshoot.
                if ((preferred == i) || (realX1 > realX))
                {
                    TextFlags |= ZMC.C;
                    inlineTile.TextFlags |= ZMC.B;
                    pendingShift.First = true;
                    pendingShift.Second += sectionSizeFix;
                    if (realX1 > realX)
                        pendingShift.Second += realX1 - realX;
                    // Example: height 648, limit 720 and a tile UD of 730 add 658 to the shift and
                    // raise the limit to 1368 for the tiles that follow.
                    realX += sectionSizeFix;
                }
            }
        }
        private NNC CoverRemainder(Double realX)
        {
            // The cover runs from realX down to the smaller of UD and BO.K; nothing is added when
            // that span is zero or negative.
            var uncovered = Math.Min(UD, BindingElement.SP.BO.K) - realX;
            if (uncovered > 0)
            {
                // The width grows to reach the rightmost edge of any fixed-size tile that sticks
                // out past the paragraph.
                var hindmostX = BoundingBox.F + BoundingBox.H;
                var additionalWidth = BoundingBox.H;
                foreach (var oxElem in Inlines)
                    if (oxElem.HasFixedSize == true)
                    {
                        var trialIndmostX = oxElem.BoundingBox.F + oxElem.BoundingBox.H;
                        if (trialIndmostX > hindmostX)
                        {
                            additionalWidth += trialIndmostX - hindmostX;
                            hindmostX = trialIndmostX;
                        }
                    }
                // Example: left 72, width 468 and a fixed tile ending at 600 give a width of 528;
                // with 1 unit of padding on each side the rectangle starts at 71 and is 530 wide,
                // filled with ONC.S of the document.
                var area = new NPD(BoundingBox.F - 1d, realX, additionalWidth + 2d, uncovered);
                var tilePath = LWC.NF(BindingElement.SP, null, area, ONC.S(BindingElement.SP));
                OwnContent.Add(tilePath);
                var junk = BindingElement.AppendChild(tilePath.BindingElement);
            }
            return this;
        }
    }
}
