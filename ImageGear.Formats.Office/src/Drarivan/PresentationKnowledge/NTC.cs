/*
 * Lays out paragraph text with WPF's TextFormatter. FormatFirstLineOfText breaks an element's text
 * into lines and assigns positions and metrics to each run and inline object. MinMaxText measures
 * width and line-height limits, and FirstLineMetricsOfText measures one run or string on its own.
 * CreateFormatters must run before any of these, since both formatters start null; Dispose
 * releases them. Paragraph work uses Formatter with the XRC source, while single-run measuring
 * uses MeasuringFormatter with the LQC source, so the paragraph methods can call
 * FirstLineMetricsOfText mid-layout without disturbing the paragraph source's C.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Documents;
using System.Windows.Media;
using System.Windows.Media.TextFormatting;

using DocumentFormat.OpenXml;
using VerticalAlignmentValues = DocumentFormat.OpenXml.Spreadsheet.VerticalAlignmentValues;

namespace Drarivan.PresentationKnowledge
{
    /// <summary>
    /// Negotiates text sources and text formatters provided by WPF Text Layout Library
    /// </summary>
    class NTC : IDisposable
    {
        /// <summary>
        /// The two text sources are created once and reused. Each layout call repoints them through
        /// C, so they hold per-call state and are not shared between concurrent layouts.
        /// </summary>
        ZWC StyleWrapper;
        XRC ReusableTextSource;
        LQC ReusableMeasuringTextSource;
        TextFormatter Formatter;
        TextFormatter MeasuringFormatter;

        public NTC(ZWC styleWrapper)
        {
            StyleWrapper = styleWrapper;
            ReusableTextSource = new XRC(StyleWrapper);
            ReusableMeasuringTextSource = new LQC(StyleWrapper);
        }

        public void CreateFormatters()
        {
            Formatter = TextFormatter.Create();
            MeasuringFormatter = TextFormatter.Create();
        }

        public void Dispose()
        {
            // Both formatters are created together, so checking one covers both. A second call
            // finds them null and skips disposal.
            if (Formatter != null)
            {
                Formatter.Dispose();
                MeasuringFormatter.Dispose();

                Formatter = null;
                MeasuringFormatter = null;
            }

            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Formats all TextSpan elements and associated baseline and editing metrics for the lines of text in the element
        /// </summary>
        public void FormatFirstLineOfText(LTC element)
        {
            AXC style = element.Style;
            FlowDirection flowDirection = StyleWrapper.AB(style);
            // The usable width is the box width minus ITC.KB on each side. For a width of 200 and
            // KB of 5, the text is measured in 190.
            double measureWidth = element.BoundingBox.H - (ITC.KB * 2);
            double envelopeHeight = element.BoundingBox.I;
            bool leftToRight = (flowDirection == FlowDirection.LeftToRight);
            int length = element.YE;
            BWC indentation = null;
            // An empty paragraph still needs a line height. It takes the metrics of the
            // placeholder Strings.Aj, applies left and right indentation to the box, and returns
            // before any line formatting.
            if (length == 0)
            {
                if (style != null)
                {
                    style.S(LTC.IB, ref indentation);
                    var indentationDirect = style.R(MMC.J);

                    if (indentationDirect != null)
                    {
                        var rightClear = style.R(LTC.GC);

                        // When the GC value is direct formatting but the J indentation value is
                        // not, P is called on the J value with false before the indentation is
                        // used.
                        if (rightClear != null && rightClear.IsDirectFormatting && !indentationDirect.IsDirectFormatting)
                        {
                            style.P(indentationDirect, false);
                        }
                    }
                }

                element.FirstLineMetrics = FirstLineMetricsOfText(null, Strings.Aj, style);
                if (indentation != null)
                {
                    if (indentation.Left != null)
                    {
                        measureWidth -= indentation.Left.Value;
                        element.BoundingBox.H = measureWidth;

                        if (leftToRight)
                        {
                            element.BoundingBox.F += indentation.Left.Value;
                        }
                    }
                    if (indentation.Right != null)
                    {
                        measureWidth -= indentation.Right.Value;
                        element.BoundingBox.H = measureWidth;

                        if (!leftToRight)
                        {
                            element.BoundingBox.F -= indentation.Right.Value;
                        }
                    }
                }

                // The first-line start is the left edge for left-to-right text and the right edge
                // (F + width) for right-to-left text.
                element.FirstLineMetrics.Start = (leftToRight) ? element.BoundingBox.F : element.BoundingBox.F + measureWidth;
                element.LastLineHeight = element.FirstLineMetrics.Height;
                return;
            }

            TextAlignment justification = StyleWrapper.Defaults.Justification;
            VerticalAlignmentValues vAlign = (VerticalAlignmentValues)StyleWrapper.Defaults.VerticalAlignment;
            TextWrapping textWrapping = TextWrapping.NoWrap;
            uint tab = 0;
            double lineHeightMultiplier = 0;

            // Text starts inside the KB margin: at the left edge for left-to-right text, or at the
            // far right for right-to-left text.
            double textStart = (leftToRight) ? element.BoundingBox.F + ITC.KB : element.BoundingBox.F + ITC.KB + measureWidth;
            double verticalStart = element.BoundingBox.G;

            if (style != null)
            {
                style.S(LTC.BC, ref justification);
                style.S(LTC.AC, ref vAlign);
                style.S(LTC.IB, ref indentation);
                style.S(LTC.EC, ref lineHeightMultiplier);
                style.S(LTC.HC, ref textWrapping);
                style.S(ITC.IB, ref tab);
            }

            // Justified text needs line breaks to stretch across, so no-wrap is turned into wrap.
            if (justification == TextAlignment.Justify && textWrapping == TextWrapping.NoWrap)
            {
                textWrapping = TextWrapping.Wrap;
            }

            double indentationOffset = 0;
            if (indentation != null)
            {
                if (indentation.Left != null)
                {
                    measureWidth -= indentation.Left.Value;
                    element.BoundingBox.H = measureWidth;
                    if (leftToRight)
                    {
                        textStart += indentation.Left.Value;
                        element.BoundingBox.F = textStart;
                    }
                }
                if (indentation.Right != null)
                {
                    measureWidth -= indentation.Right.Value;
                    element.BoundingBox.H = measureWidth;
                    if (!leftToRight)
                    {
                        textStart -= indentation.Right.Value;
                    }
                }
                if (indentation.FirstLine != null)
                {
                    indentationOffset = indentation.FirstLine.Value;
                    // A negative first-line value is a hanging indent. The box widens by the
                    // overhang, and for left-to-right text it also shifts left. For a first-line
                    // value of -18 and a width of 190, the width becomes 208 and F moves 18 left.
                    if (indentationOffset < 0)
                    {
                        element.BoundingBox.H -= indentationOffset;
                        if (leftToRight)
                        {
                            element.BoundingBox.F += indentationOffset;
                        }
                    }
                }
            }

            // The tab count becomes a string of that many GTC.ITC characters. Its measured width
            // shifts the start for left or right alignment and is taken from the measure width.
            // For width 190 and tabs 40 wide, width becomes 150. If the tabs are 200 wide, width
            // drops to 1 so the formatter still gets a positive width.
            if (tab > 0)
            {
                string tabs = string.Empty;
                for (int i = 0; i < tab; i++)
                {
                    tabs += GTC.ITC;
                }

                JPC gridOccupyingTab = FirstLineMetricsOfText(null, tabs, style);
                if (justification == TextAlignment.Left)
                {
                    textStart += gridOccupyingTab.WidthIncludingTrailingWhitespace;
                }
                else if (justification == TextAlignment.Right)
                {
                    textStart -= gridOccupyingTab.WidthIncludingTrailingWhitespace;
                }

                if (measureWidth <= gridOccupyingTab.WidthIncludingTrailingWhitespace)
                {
                    measureWidth = 1;
                }
                else
                {
                    measureWidth -= gridOccupyingTab.WidthIncludingTrailingWhitespace;
                }
            }

            List<TextLine> textLines = new List<TextLine>();

            // The multiplier read from the style sets the spacing of each line relative to its
            // measured height.
            TextLineBreak previousLineBreak = null;
            TextRunBounds baseLineUnderlineRunBounds = null;
            bool firstLineOfParagraph = true;

            bool nextLine = false;
            int position = 0;

            ReusableTextSource.C = element;
            JOC textParagraphProperties = new JOC(flowDirection, justification, firstLineOfParagraph, false, new EWC(null, StyleWrapper), textWrapping, lineHeightMultiplier, indentationOffset, 0.0);

            // The first pass only breaks lines and collects them. Positions are assigned
            // afterwards, because vertical alignment needs the total height first.
            while (position < length)
            {
                textParagraphProperties.J(0.0);
                // Unless the multiplier is exactly 1, each line is formatted twice. A throwaway
                // pass measures its height, and height × multiplier goes to J before the real
                // pass. For a height of 20 and a multiplier of 1.5, J receives 30. The default
                // multiplier of 0 also takes this path.
                if (lineHeightMultiplier != 1)
                {
                    using (TextLine measuringTextLine = Formatter.FormatLine(ReusableTextSource, position, measureWidth, textParagraphProperties, previousLineBreak))
                    {
                        textParagraphProperties.J(measuringTextLine.Height * lineHeightMultiplier);
                    }
                }
                if (!firstLineOfParagraph)
                {
                    // After the first line, properties still flagged as first-in-paragraph are
                    // reset through L(false) and K(0.0).
                    if (textParagraphProperties.FirstLineInParagraph)
                    {
                        textParagraphProperties.L(false);
                        textParagraphProperties.K(0.0);
                    }
                }
                // These lines are kept undisposed for the positioning loop below.
                // previousLineBreak carries the wrap state into the next FormatLine call.
                TextLine textLine = Formatter.FormatLine(ReusableTextSource, position, measureWidth, textParagraphProperties, previousLineBreak);
                textLines.Add(textLine);
                position += textLine.Length;
                previousLineBreak = textLine.GetTextLineBreak();
                firstLineOfParagraph = false;
            }

            if (textLines.Count > 0)
            {
                double totalHeight = 0;
                foreach (TextLine textLine in textLines)
                {
                    totalHeight += textLine.Height;
                }

                // Center adds half the free height and Bottom adds all of it. For an envelope of
                // 100 and lines totalling 60, Center adds 20 and Bottom adds 40. Top and any other
                // value leave the start unchanged.
                switch (vAlign)
                {
                    case VerticalAlignmentValues.Center:
                        verticalStart += (envelopeHeight / 2) - (totalHeight / 2);
                        break;
                    case VerticalAlignmentValues.Bottom:
                        verticalStart += envelopeHeight - totalHeight;
                        break;
                    case VerticalAlignmentValues.Top:
                        break;
                }

                // Text taller than the box triggers CB on the element's style.
                if (totalHeight > envelopeHeight)
                {
                    element.Style?.CB();
                }
            }

            for (int textLinesIndex = 0; textLinesIndex < textLines.Count; textLinesIndex++)
            {
                TextLine textLine = textLines[textLinesIndex];
                double baseline = textLine.Baseline;
                nextLine = false;
                // The first-line flag is derived again for this pass from the line index.
                firstLineOfParagraph = (textLinesIndex == 0);

                double lineHeight = textLine.Height;

                var textRuns = textLine.GetTextRunSpans();

                // Underline values and the bounds of the first baseline-aligned run are gathered
                // once per line and shared by every span on it.
                FormatDecorations(textRuns, textLine, out double underlineThickness, out double underlinePosition, out baseLineUnderlineRunBounds);

                foreach (TextSpan<TextRun> textSpan in textRuns)
                {
                    if (textSpan.Value is DWC textCharactersExtended)
                    {
                        // Runs already formatted keep their position and are skipped.
                        if (!textCharactersExtended.Run.IsFormatted)
                        {
                            double distance = textLine.GetDistanceFromCharacterHit(new CharacterHit(textCharactersExtended.Run.Position, 0));
                            // For right alignment, the trailing whitespace width is removed from
                            // the distance. For widths of 120 with whitespace and 110 without,
                            // each run moves 10 back.
                            if (justification == TextAlignment.Right)
                            {
                                if (textLine.WidthIncludingTrailingWhitespace > textLine.Width)
                                {
                                    distance -= textLine.WidthIncludingTrailingWhitespace - textLine.Width;
                                }
                            }

                            var textBounds = textLine.GetTextBounds(textCharactersExtended.Run.Position, textSpan.Length);
                            // headBounds spans the whole span. tokenBounds is the first run's
                            // rectangle and supplies the height and top used in the metrics.
                            Rect headBounds = textBounds[0].Rectangle;
                            Rect tokenBounds = textBounds[0].TextRunBounds[0].Rectangle;
                            bool positionedByCharacters = false;
                            if (justification == TextAlignment.Justify)
                            {
                                // For justified text whose run splits into letters, content past
                                // the span length is removed and each character is placed on its
                                // own. Left-to-right characters sit at start + their hit distance.
                                // Right-to-left characters sit at start - distance - their own
                                // width. All characters share the line's baseline.
                                if (textCharactersExtended.Run.SplitLetters())
                                {
                                    if (textCharactersExtended.Run.Content.Count > textSpan.Length)
                                    {
                                        textCharactersExtended.Run.RemoveContent(textSpan.Length, textCharactersExtended.Run.Content.Count - textSpan.Length);
                                    }

                                    textCharactersExtended.Run.BoundingBox.F = (leftToRight) ? textStart + distance : textStart - distance - headBounds.Width;

                                    for (int characterIndex = 0; characterIndex < textCharactersExtended.Run.Content.Count; characterIndex++)
                                    {
                                        if (leftToRight)
                                        {
                                            textCharactersExtended.Run.Content[characterIndex].UC = textStart + textLine.GetDistanceFromCharacterHit(new CharacterHit(textCharactersExtended.Run.Position + characterIndex, 0));
                                        }
                                        else
                                        {
                                            var charBounds = textLine.GetTextBounds(textCharactersExtended.Run.Position + characterIndex, 1);
                                            textCharactersExtended.Run.Content[characterIndex].UC = textStart - textLine.GetDistanceFromCharacterHit(new CharacterHit(textCharactersExtended.Run.Position + characterIndex, 0)) - charBounds[0].Rectangle.Width;
                                        }

                                        textCharactersExtended.Run.Content[characterIndex].VC = verticalStart + baseline;
                                    }

                                    positionedByCharacters = true;
                                }
                            }

                            if (!positionedByCharacters)
                            {
                                // Runs not placed per character get one x for both UC and the box.
                                // Right-to-left runs are mirrored by subtracting their width.
                                textCharactersExtended.Run.UC = textCharactersExtended.Run.BoundingBox.F = (!leftToRight) ? textStart - distance - headBounds.Width : textStart + distance;
                            }

                            textCharactersExtended.Run.VC = textCharactersExtended.Run.BoundingBox.G = verticalStart + baseline;
                            textCharactersExtended.Run.BoundingBox.H = headBounds.Width;
                            // Superscript or subscript runs take their vertical bounds from the
                            // line's baseline run when there is one. Without one, a superscript
                            // only has its Y made non-negative.
                            if (textCharactersExtended.Properties.BaselineAlignment != BaselineAlignment.Baseline)
                            {
                                if (baseLineUnderlineRunBounds == null)
                                {
                                    if (textCharactersExtended.Properties.BaselineAlignment == BaselineAlignment.Superscript)
                                    {
                                        tokenBounds.Y = Math.Abs(tokenBounds.Y);
                                    }
                                }
                                else
                                {
                                    var mainUnderlineBounds = baseLineUnderlineRunBounds.Rectangle;
                                    tokenBounds.Y = mainUnderlineBounds.Y;
                                    tokenBounds.Height = baseLineUnderlineRunBounds.Rectangle.Height;
                                }
                            }
                            // firstLineOfParagraph is true only while the first line is read.
                            if (firstLineOfParagraph)
                            {
                                // Only the first span on the first line that reaches here sets the
                                // element's first-line metrics; later spans keep them.
                                if (element.FirstLineMetrics == null)
                                {
                                    element.FirstLineMetrics = new JPC(textLine, lineHeight, (leftToRight) ? textStart + distance : textStart - distance);
                                }
                            }
                            textCharactersExtended.Run.BoundingBox.I = tokenBounds.Height;
                            textCharactersExtended.Run.Metrics = new FWC(baseline, tokenBounds.Top, underlineThickness, underlinePosition, textLine, textCharactersExtended.Properties);
                            textCharactersExtended.Run.XC();
                            textCharactersExtended.Run.IsFormatted = true;

                            // Values are rounded before comparing. A run that sticks out of the
                            // element box on either side by at least about half a unit triggers CB
                            // on the style.
                            if (Math.Round(textCharactersExtended.Run.BoundingBox.F) < Math.Round(element.BoundingBox.F) || Math.Round(textCharactersExtended.Run.BoundingBox.F + textCharactersExtended.Run.BoundingBox.H) > Math.Round(element.BoundingBox.F + element.BoundingBox.H))
                            {
                                element.Style?.CB();
                            }
                        }
                    }
                    else if (textSpan.Value is CWC textEmbeddedObject)
                    {
                        if (!textEmbeddedObject.Inline.IsFormatted)
                        {
                            // An inline object seen for the first time is placed through BD. It
                            // gets the position area's left or right edge and the width left on
                            // the line after the object. The break then skips the rest of this
                            // line's spans, and nextLine stops the line from advancing
                            // verticalStart or being disposed in this pass.
                            if (!textEmbeddedObject.IsPositioned)
                            {
                                double distance = textLine.GetDistanceFromCharacterHit(new CharacterHit(textEmbeddedObject.Inline.Position, 0));
                                double start = (leftToRight) ? textStart + distance : textStart - distance;

                                double positionAreaStart = (leftToRight) ? element.BindingElement.SP.BO.O.F : element.BindingElement.SP.BO.O.F + element.BindingElement.SP.BO.O.H;
                                textEmbeddedObject.Inline.BD(start, verticalStart, baseline, positionAreaStart, (leftToRight) ? textStart + measureWidth - start : measureWidth - (textStart - start), flowDirection, null, StyleWrapper);
                                textEmbeddedObject.IsPositioned = true;
                                nextLine = true;
                                break;
                            }

                            // When the inline's GD is set, the line height is capped at the text
                            // height.
                            if (textEmbeddedObject.Inline.GD)
                            {
                                if (lineHeight > textLine.TextHeight)
                                {
                                    lineHeight = textLine.TextHeight;
                                }
                            }

                            if (firstLineOfParagraph)
                            {
                                if (element.FirstLineMetrics == null)
                                {
                                    element.FirstLineMetrics = new JPC(textLine, lineHeight, (leftToRight) ? textEmbeddedObject.Inline.BoundingBox.F : textEmbeddedObject.Inline.BoundingBox.F + textEmbeddedObject.Inline.BoundingBox.H);
                                }
                            }

                            // Inline metrics use a baseline of 0 and the line's top y, unlike text
                            // runs, which use the line baseline.
                            textEmbeddedObject.Inline.Metrics = new FWC(0, verticalStart, underlineThickness, underlinePosition, textLine, textEmbeddedObject.Properties);
                            textEmbeddedObject.Inline.XC();
                            textEmbeddedObject.Inline.IsFormatted = true;
                        }
                    }
                }

                // Only lines that completed advance the vertical position, update LastLineHeight
                // and are disposed here.
                if (!nextLine)
                {
                    verticalStart += lineHeight;

                    element.LastLineHeight = lineHeight;

                    textLine.Dispose();
                }
            }
        }

        // The sheet layout calls the two members below by short names: H for a paragraph's measured
        // sizes (DXRC), I for the metrics of a run's first line (XVC, GOC).
        public void H(LTC element, KRC constrained)
        {
            MinMaxText(element, constrained);
        }

        public JPC I(GOC textRun, string text, AXC elementStyle)
        {
            return FirstLineMetricsOfText(textRun, text, elementStyle);
        }

        /// <summary>
        /// Sets minimum or maximum size of element
        /// </summary>
        public void MinMaxText(LTC element, KRC constrained)
        {
            double lineHeightMultiplier = 0;
            int length = element.YE;
            // An empty paragraph reports zero widths and the placeholder line's height for every
            // height limit. Only the limits the caller set (non-null) are written; the variable
            // here holds a height, not a multiplier.
            if (length == 0)
            {
                lineHeightMultiplier = FirstLineMetricsOfText(null, Strings.Aj, element.Style).Height;
                if (constrained.MinWidth != null)
                {
                    constrained.MinWidth = 0d;
                }
                if (constrained.MaxWidth != null)
                {
                    constrained.MaxWidth = 0d;
                }
                if (constrained.MaxLineHeight != null)
                {
                    constrained.MaxLineHeight = lineHeightMultiplier;
                }
                if (constrained.FirstLineHeight != null)
                {
                    constrained.FirstLineHeight = lineHeightMultiplier;
                }
                if (constrained.LastLineHeight != null)
                {
                    constrained.LastLineHeight = lineHeightMultiplier;
                }
                return;
            }

            FlowDirection flowDirection = StyleWrapper.Defaults.FlowDirection;
            TextAlignment justification = StyleWrapper.Defaults.Justification;
            AXC elementStyle = element.Style;
            if (elementStyle != null)
            {
                elementStyle.S(LTC.ZB, ref flowDirection);
                elementStyle.S(LTC.BC, ref justification);
                elementStyle.S(LTC.EC, ref lineHeightMultiplier);
            }

            bool firstLineOfParagraph = true;
            bool nextLine = false;
            double measureWidth = element.BoundingBox.H;
            int position = 0;

            TextLineBreak previousLineBreak = null;

            ReusableTextSource.C = element;

            // Measuring always wraps, whatever the style says, so the widths and line heights
            // reflect wrapped lines.
            JOC textParagraphProperties = new JOC(flowDirection, justification, firstLineOfParagraph, false, new EWC(null, StyleWrapper), TextWrapping.Wrap, lineHeightMultiplier, 0d, 0d);

            while (position < length)
            {
                textParagraphProperties.J(0d);
                if (lineHeightMultiplier != 1)
                {
                    using (TextLine measuringTextLine = Formatter.FormatLine(ReusableTextSource, position, measureWidth, textParagraphProperties, previousLineBreak))
                    {
                        textParagraphProperties.J(measuringTextLine.Height * lineHeightMultiplier);
                    }
                }

                // The minimum and maximum paragraph widths are measured once, from position 0, on
                // the first iteration. nextLine only marks that this is done.
                if (!nextLine)
                {
                    if (constrained.MinWidth != null || constrained.MaxWidth != null)
                    {
                        nextLine = true;

                        MinMaxParagraphWidth minmaxParagraphWidth = Formatter.FormatMinMaxParagraphWidth(ReusableTextSource, 0, textParagraphProperties);

                        if (constrained.MinWidth != null)
                        {
                            constrained.MinWidth = minmaxParagraphWidth.MinWidth;
                        }
                        if (constrained.MaxWidth != null)
                        {
                            constrained.MaxWidth = minmaxParagraphWidth.MaxWidth;
                        }
                    }
                }

                using (TextLine textLine = Formatter.FormatLine(ReusableTextSource, position, measureWidth, textParagraphProperties, previousLineBreak))
                {
                    // MaxLineHeight keeps the largest of its starting value and each line's
                    // height. LastLineHeight is overwritten each line, so it ends with the last
                    // line's height.
                    if (constrained.MaxLineHeight != null)
                    {
                        if (textLine.Height > constrained.MaxLineHeight)
                        {
                            constrained.MaxLineHeight = textLine.Height;
                        }
                    }
                    if (constrained.LastLineHeight != null)
                    {
                        constrained.LastLineHeight = textLine.Height;
                    }
                    position += textLine.Length;
                    previousLineBreak = textLine.GetTextLineBreak();
                    if (firstLineOfParagraph)
                    {
                        if (constrained.FirstLineHeight != null)
                        {
                            constrained.FirstLineHeight = textLine.Height;
                            // When only the first line's height was asked for, the loop stops
                            // after that line.
                            if (constrained.LastLineHeight == null && constrained.MaxLineHeight == null)
                            {
                                break;
                            }
                        }
                        firstLineOfParagraph = false;
                    }
                }
            }
        }

        public JPC FirstLineMetricsOfText(GOC textRun, string text, AXC elementStyle)
        {
            bool copiedFormatting = true;
            // With no run given, a temporary run is built from the text and style. Its bounds are
            // then not written back, because copiedFormatting is false.
            if (textRun == null)
            {
                textRun = GOC.Create((LTC)null, text, elementStyle);
                copiedFormatting = false;
            }

            FlowDirection flowDirection = StyleWrapper.Defaults.FlowDirection;
            TextAlignment alignment = StyleWrapper.Defaults.Justification;
            double lineHeightMultiplier = 0;
            // The width is the page width with no wrapping, so a run is measured as one line
            // unless its content forces a break.
            double measureWidth = StyleWrapper.Defaults.PageSize.Width;
            if (textRun.Style != null)
            {
                textRun.Style.S(LTC.ZB, ref flowDirection);
                textRun.Style.S(LTC.BC, ref alignment);
                textRun.Style.S(LTC.EC, ref lineHeightMultiplier);
            }

            JPC retVal = null;
            int length = 0;
            TextLineBreak previousLineBreak = null;

            ReusableMeasuringTextSource.C = textRun;

            JOC textParagraphProperties = new JOC(flowDirection, alignment, false, false, new EWC(null, StyleWrapper), TextWrapping.NoWrap, lineHeightMultiplier, 0d, 0d);

            while (length < textRun.Text.Length)
            {
                using (TextLine textLine = MeasuringFormatter.FormatLine(ReusableMeasuringTextSource, length, measureWidth, textParagraphProperties, previousLineBreak))
                {
                    // Each iteration replaces retVal, so the returned metrics come from the last
                    // line formatted. Empty text returns null.
                    retVal = new JPC(textLine, textLine.Height, 0);
                    length += textLine.Length;

                    if (copiedFormatting)
                    {
                        // The run's Position is reset to 0 before its bounds are read through
                        // GetTextBounds(Run.Position, …).
                        textRun.Position = 0;
                        TextRunBounds underline = null;
                        var textRuns = textLine.GetTextRunSpans();
                        FormatDecorations(textRuns, textLine, out double underlineThickness, out double underlinePosition, out underline);

                        foreach (TextSpan<TextRun> textSpan in textRuns)
                        {
                            if (textSpan.Value is DWC textCharactersExtended)
                            {
                                // Only the span backed by the measured run gets its width, height
                                // and metrics; the search stops at the first match.
                                if (textCharactersExtended.Run == textRun)
                                {
                                    var textBounds = textLine.GetTextBounds(textCharactersExtended.Run.Position, textSpan.Length);
                                    Rect tokenBounds = textBounds[0].TextRunBounds[0].Rectangle;

                                    textCharactersExtended.Run.BoundingBox.H = textBounds[0].Rectangle.Width;
                                    textCharactersExtended.Run.BoundingBox.I = tokenBounds.Height;

                                    textCharactersExtended.Run.Metrics = new FWC(0, tokenBounds.Top, underlineThickness, underlinePosition, textLine, textCharactersExtended.Properties);
                                    textCharactersExtended.Run.XC();

                                    break;
                                }
                            }
                        }
                    }
                }
            }

            return retVal;
        }

        /// <summary>
        /// Among spans with properties, the largest nonzero em size × |Typeface.UnderlinePosition|
        /// goes to underlineThickness. That same span's em size × UnderlineThickness goes to
        /// underlinePosition. For em 12, position -0.1 and thickness 0.05, underlineThickness is
        /// 1.2 and underlinePosition is 0.6. With no such span they stay 0 and 1.
        /// </summary>
        private static void FormatDecorations(IList<TextSpan<TextRun>> textRuns, TextLine textLine, out double underlineThickness, out double underlinePosition, out TextRunBounds baseLineUnderlineRunBounds)
        {
            underlinePosition = 1;
            baseLineUnderlineRunBounds = null;

            double minimumUnderlinePosition = double.NegativeInfinity;

            foreach (TextSpan<TextRun> textSpan in textRuns)
            {
                if (textSpan.Value.Properties != null)
                {
                    double underlineMetric = textSpan.Value.Properties.FontRenderingEmSize * Math.Abs(textSpan.Value.Properties.Typeface.UnderlinePosition);

                    if (underlineMetric != 0 && underlineMetric > minimumUnderlinePosition)
                    {
                        minimumUnderlinePosition = underlineMetric;
                        underlinePosition = textSpan.Value.Properties.FontRenderingEmSize * textSpan.Value.Properties.Typeface.UnderlineThickness;
                    }

                    // The first text span with baseline alignment supplies the line's reference
                    // bounds for superscript and subscript runs.
                    if (baseLineUnderlineRunBounds == null)
                    {
                        if (textSpan.Value is DWC textCharactersExtended)
                        {
                            if (textCharactersExtended.Properties.BaselineAlignment == BaselineAlignment.Baseline)
                            {
                                var textBounds = textLine.GetTextBounds(textCharactersExtended.Run.Position, textSpan.Length);
                                baseLineUnderlineRunBounds = textBounds[0].TextRunBounds[0];
                            }
                        }
                    }
                }
            }

            underlineThickness = (minimumUnderlinePosition != double.NegativeInfinity) ? minimumUnderlinePosition : 0;
        }
    }
}
