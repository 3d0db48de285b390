using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Media.TextFormatting;

using DocumentFormat.OpenXml;


namespace A
{
	
	/// <summary>
	/// Owns the two formatters and two text sources. All of them read from the same context, which
	/// supplies defaults, page width and style lookups.
	/// </summary>
	internal class FXC : IDisposable
	{
		
		// Properties
		private ONC context;
		/// <summary>
		/// Text source that feeds whole paragraphs to paragraphFormatter; its CurrentRun is set
		/// before each paragraph is formatted.
		/// </summary>
		private QQC paragraphSource;
		/// <summary>
		/// Text source that feeds a single run to runFormatter for H; its C is set to the run being
		/// measured.
		/// </summary>
		private GYC runSource;
		/// <summary>
		/// Both formatters stay null until F is called and are reset to null by Dispose.
		/// </summary>
		private TextFormatter paragraphFormatter;
		private TextFormatter runFormatter;
		
		// Methods
		public FXC(ONC context)
		{
			this.context = context;
			this.paragraphSource = new QQC(context);
			this.runSource = new GYC(context);
		}

		/// <summary>
		/// Must be called before G, H or I, because each of them calls FormatLine on these fields
		/// and a null formatter would throw NullReferenceException.
		/// </summary>
		public void F()
		{
			this.paragraphFormatter = TextFormatter.Create();
			this.runFormatter = TextFormatter.Create();
		}

		public void Dispose()
		{
			// F creates both formatters together, so checking one of them covers both. Because the
			// fields are reset to null, a second Dispose call skips the release.
			if (this.paragraphFormatter != null)
			{
				this.paragraphFormatter.Dispose();
				this.runFormatter.Dispose();
				this.paragraphFormatter = null;
				this.runFormatter = null;
			}
			GC.SuppressFinalize(this);
		}

		/// <summary>
		/// Starts layout with no gaps; FormatParagraph may then call itself once with the
		/// floating-object rectangles it collects.
		/// </summary>
		public void G(NNC paragraph)
		{
			this.FormatParagraph(paragraph, null);
		}

		/// <summary>
		/// With no run, a temporary run is built from text and style and is only measured; with an
		/// existing run, its box and metrics are also written back. The result is the OVC of the
		/// last line formatted, or null when the text is empty.
		/// </summary>
		public OVC H(ZRC run, string text, NVC style)
		{
			bool isExistingRun = true;
			if (run == null)
			{
				run = ZRC.NF(null, text, style);
				isExistingRun = false;
			}
			// These context defaults are passed by ref to the run style's Y calls below, which may
			// replace them.
			System.Windows.FlowDirection flowDirection = this.context.Defaults.FlowDirection;
			System.Windows.TextAlignment justification = this.context.Defaults.Justification;
			DocumentFormat.OpenXml.Wordprocessing.LineSpacingRuleValues lineSpacingRule = this.context.Defaults.LineSpacingRule;
			double lineSpacing = 0.0;
			double width = this.context.Q.Width;
			if (run.Style != null)
			{
				run.Style.Y<System.Windows.FlowDirection>(NNC.XB, ref flowDirection);
				run.Style.Y<System.Windows.TextAlignment>(NNC.ZB, ref justification);
				run.Style.Y<DocumentFormat.OpenXml.Wordprocessing.LineSpacingRuleValues>(NNC.EC, ref lineSpacingRule);
				run.Style.Y<double>(NNC.DC, ref lineSpacing);
			}
			OVC result = null;
			int position = 0;
			TextLineBreak lineBreak = null;
			this.runSource.C = run;
			// NoWrap with the full context width, so each line runs to an explicit break rather
			// than wrapping at the width.
			JOC paragraphProperties = new JOC(flowDirection, justification, false, false, new BSC(null, this.context), System.Windows.TextWrapping.NoWrap, lineSpacing, 0.0, 0.0);
			while (position < run.Text.Length)
			{
				// AtLeast formats the line once with J(0) to get its natural height and raises J
				// to the spacing only when the line is shorter. For example, natural 14 with
				// spacing 18 gives 18, while natural 20 leaves J at 0. Auto treats the spacing as
				// a multiplier: 14 with 1.5 gives 21, and 1.0 skips the extra pass. Any other rule
				// keeps the spacing that was given to the JOC constructor.
				if (lineSpacing != 0.0)
				{
					switch (lineSpacingRule)
					{
						case DocumentFormat.OpenXml.Wordprocessing.LineSpacingRuleValues.AtLeast:
							paragraphProperties.J(0.0);
							using (TextLine measuredLine = this.runFormatter.FormatLine(this.runSource, position, width, paragraphProperties, lineBreak))
							{
								if (measuredLine.Height < lineSpacing)
								{
									paragraphProperties.J(lineSpacing);
								}
							}
							break;
						case DocumentFormat.OpenXml.Wordprocessing.LineSpacingRuleValues.Auto:
							paragraphProperties.J(0.0);
							if (lineSpacing != 1.0)
							{
								using (TextLine scaledLine = this.runFormatter.FormatLine(this.runSource, position, width, paragraphProperties, lineBreak))
								{
									paragraphProperties.J(scaledLine.Height * lineSpacing);
								}
							}
							break;
					}
				}
				using (TextLine line = this.runFormatter.FormatLine(this.runSource, position, width, paragraphProperties, lineBreak))
				{
					result = new OVC(line, line.Height, 0.0);
					position += line.Length;
					// Position is reset to 0 so GetTextBounds measures from the start of the run.
					// Only the first span whose Run is this run is used; its first bounds give the
					// width, the run rectangle gives the height, and its metrics use a baseline
					// offset of 0.
					if (isExistingRun)
					{
						run.Position = 0;
						TextRunBounds baselineBounds = null;
						IList<TextSpan<TextRun>> spans = line.GetTextRunSpans();
						FXC.GetLineMetrics(spans, line, out double underlinePosition, out double underlineThickness, out baselineBounds);
						using (IEnumerator<TextSpan<TextRun>> enumerator = spans.GetEnumerator())
						{
							while (enumerator.MoveNext())
							{
								TextSpan<TextRun> current = enumerator.Current;
								RQC runSpan = current.Value as RQC;
								if (runSpan != null)
								{
									if (runSpan.Run == run)
									{
										IList<TextBounds> textBounds = line.GetTextBounds(runSpan.Run.Position, current.Length);
										Rect rectangle = textBounds[0].TextRunBounds[0].Rectangle;
										runSpan.Run.BoundingBox.H = textBounds[0].Rectangle.Width;
										runSpan.Run.BoundingBox.I = rectangle.Height;
										runSpan.Run.Metrics = new GQC(0.0, rectangle.Top, underlinePosition, underlineThickness, line, runSpan.Properties);
										runSpan.Run.OD();
										break;
									}
								}
							}
						}
					}
				}
			}
			return result;
		}

		/// <summary>
		/// Only measurement fields that are non-null on entry are filled in, so null means "not
		/// requested". A paragraph with no text gets widths of 0 and the height of one measured
		/// line.
		/// </summary>
		public void I(NNC paragraph, KRC measurement)
		{
			double lineSpacing = 0.0;
			int length = paragraph.UF;
			if (length == 0)
			{
				// Measures the JZC.B(9599) text with the paragraph style, so an empty paragraph
				// still reports the height of one line in that style.
				double height = this.H(null, JZC.B(9599), paragraph.Style).Height;
				double? minWidth = measurement.MinWidth;
				if (minWidth != null)
				{
					measurement.MinWidth = new double?(0.0);
				}
				double? maxWidth = measurement.MaxWidth;
				if (maxWidth != null)
				{
					measurement.MaxWidth = new double?(0.0);
				}
				double? maxLineHeight = measurement.MaxLineHeight;
				if (maxLineHeight != null)
				{
					measurement.MaxLineHeight = new double?(height);
				}
				double? firstLineHeight = measurement.FirstLineHeight;
				if (firstLineHeight != null)
				{
					measurement.FirstLineHeight = new double?(height);
				}
				double? lastLineHeight = measurement.LastLineHeight;
				if (lastLineHeight != null)
				{
					measurement.LastLineHeight = new double?(height);
				}
			}
			else
			{
				System.Windows.FlowDirection flowDirection = this.context.Defaults.FlowDirection;
				System.Windows.TextAlignment justification = this.context.Defaults.Justification;
				DocumentFormat.OpenXml.Wordprocessing.LineSpacingRuleValues lineSpacingRule = this.context.Defaults.LineSpacingRule;
				NVC style = paragraph.Style;
				if (style != null)
				{
					style.Y<System.Windows.FlowDirection>(NNC.XB, ref flowDirection);
					style.Y<System.Windows.TextAlignment>(NNC.ZB, ref justification);
					style.Y<DocumentFormat.OpenXml.Wordprocessing.LineSpacingRuleValues>(NNC.EC, ref lineSpacingRule);
					style.Y<double>(NNC.DC, ref lineSpacing);
				}
				bool isFirstLine = true;
				bool widthChecked = false;
				// Uses the box width as it is; unlike FormatParagraph, no indentation is taken off
				// here.
				double width = paragraph.BoundingBox.H;
				int position = 0;
				TextLineBreak lineBreak = null;
				this.paragraphSource.CurrentRun = paragraph;
				JOC paragraphProperties = new JOC(flowDirection, justification, isFirstLine, false, new BSC(null, this.context), System.Windows.TextWrapping.Wrap, lineSpacing, 0.0, 0.0);
				while (position < length)
				{
					if (lineSpacing != 0.0)
					{
						switch (lineSpacingRule)
						{
							case DocumentFormat.OpenXml.Wordprocessing.LineSpacingRuleValues.AtLeast:
								paragraphProperties.J(0.0);
								using (TextLine measuredLine = this.paragraphFormatter.FormatLine(this.paragraphSource, position, width, paragraphProperties, lineBreak))
								{
									if (measuredLine.Height < lineSpacing)
									{
										paragraphProperties.J(lineSpacing);
									}
								}
								break;
							case DocumentFormat.OpenXml.Wordprocessing.LineSpacingRuleValues.Auto:
								paragraphProperties.J(0.0);
								using (TextLine scaledLine = this.paragraphFormatter.FormatLine(this.paragraphSource, position, width, paragraphProperties, lineBreak))
								{
									paragraphProperties.J(scaledLine.Height * lineSpacing);
								}
								break;
						}
					}
					// Min and max widths are computed once, for the whole paragraph from position
					// 0, using the properties set up for the first line.
					if (!widthChecked)
					{
						double? minWidth = measurement.MinWidth;
						if (minWidth != null || measurement.MaxWidth != null)
						{
							widthChecked = true;
							MinMaxParagraphWidth minMaxParagraphWidth = this.paragraphFormatter.FormatMinMaxParagraphWidth(this.paragraphSource, 0, paragraphProperties);
							double? currentMinWidth = measurement.MinWidth;
							if (currentMinWidth != null)
							{
								measurement.MinWidth = new double?(minMaxParagraphWidth.MinWidth);
							}
							double? currentMaxWidth = measurement.MaxWidth;
							if (currentMaxWidth != null)
							{
								measurement.MaxWidth = new double?(minMaxParagraphWidth.MaxWidth);
							}
						}
					}
					using (TextLine line = this.paragraphFormatter.FormatLine(this.paragraphSource, position, width, paragraphProperties, lineBreak))
					{
						// Keeps the tallest line seen so far, starting from the value the caller
						// passed in. For example, a start of 0 with lines of 12, 18 and 14 ends at
						// 18. LastLineHeight is overwritten on every line, so it ends as the
						// height of the final line.
						double? maxLineHeight = measurement.MaxLineHeight;
						if (maxLineHeight != null)
						{
							double lineHeight = line.Height;
							double? currentMaxLineHeight = measurement.MaxLineHeight;
							if (lineHeight > currentMaxLineHeight.GetValueOrDefault() && currentMaxLineHeight != null)
							{
								measurement.MaxLineHeight = new double?(line.Height);
							}
						}
						double? lastLineHeight = measurement.LastLineHeight;
						if (lastLineHeight != null)
						{
							measurement.LastLineHeight = new double?(line.Height);
						}
						position += line.Length;
						// The break state is handed to the next FormatLine call so that the
						// formatter carries on from where this line wrapped.
						lineBreak = line.GetTextLineBreak();
						if (isFirstLine)
						{
							double? firstLineHeight = measurement.FirstLineHeight;
							if (firstLineHeight != null)
							{
								measurement.FirstLineHeight = new double?(line.Height);
								// When only the first line's height is wanted, the loop stops
								// after one line. This is safe for the widths, because they were
								// already filled in before the line was formatted.
								if (measurement.LastLineHeight == null && measurement.MaxLineHeight == null)
								{
									break;
								}
							}
							isFirstLine = false;
						}
					}
				}
			}
		}

		/// <summary>
		/// The underline is taken from the span with the largest nonzero em size ×
		/// |UnderlinePosition|, and its thickness comes from that same span. For example, spans of
		/// 12 and 16 with position -0.1 give 1.2 and 1.6, so 1.6 wins and the thickness is 16 ×
		/// UnderlineThickness. With no qualifying span the position is 0 and the thickness is 1.0.
		/// baselineBounds is the first run bounds of the first RQC span that sits on the baseline.
		/// </summary>
		private static void GetLineMetrics(IList<TextSpan<TextRun>> spans, TextLine line, out double underlinePosition, out double underlineThickness, out TextRunBounds baselineBounds)
		{
			underlineThickness = 1.0;
			baselineBounds = null;
			double maxPosition = double.NegativeInfinity;
			using (IEnumerator<TextSpan<TextRun>> enumerator = spans.GetEnumerator())
			{
				while (enumerator.MoveNext())
				{
					TextSpan<TextRun> current = enumerator.Current;
					if (current.Value.Properties != null)
					{
						double spanPosition = current.Value.Properties.FontRenderingEmSize * Math.Abs(current.Value.Properties.Typeface.UnderlinePosition);
						if (spanPosition != 0.0 && spanPosition > maxPosition)
						{
							maxPosition = spanPosition;
							underlineThickness = current.Value.Properties.FontRenderingEmSize * current.Value.Properties.Typeface.UnderlineThickness;
						}
						if (baselineBounds == null)
						{
							RQC runSpan = (current.Value as RQC);
							if (runSpan != null && runSpan.Properties.BaselineAlignment == System.Windows.BaselineAlignment.Baseline)
							{
								IList<TextBounds> textBounds = line.GetTextBounds(runSpan.Run.Position, current.Length);
								baselineBounds = textBounds[0].TextRunBounds[0];
							}
						}
					}
				}
			}
			underlinePosition = ( maxPosition != double.NegativeInfinity ? maxPosition : 0.0 );
		}

		/// <summary>
		/// Returns the first gap in list order that the run touches, or null when none does.
		/// </summary>
		private static NPD FindGap(XMC run, List<NPD> gaps)
		{
			foreach (NPD gap in gaps)
			{
				if (FXC.Intersects(run, gap))
				{
					return gap;
				}
			}
			return null;
		}

		/// <summary>
		/// The run box is shrunk by 0.5 on each side, so edges that only touch don't count. For
		/// example, a run at F=10, H=20 spans 10.5 to 29.5, which misses a gap starting at 30. The
		/// top is raised by the run's TextTop when metrics exist. The run hits the gap when its top
		/// or bottom edge lies inside the gap's vertical range (inclusive) and its horizontal span
		/// reaches the gap's.
		/// </summary>
		private static bool Intersects(XMC run, NPD gap)
		{
			NPD runBox = run.KD;
			double left = runBox.F + 0.5;
			double top = runBox.G + 0.5;
			double right = runBox.F + runBox.H - 0.5;
			double gapRight = gap.F + gap.H;
			double bottom = runBox.G + runBox.I - 0.5;
			double gapBottom = gap.G + gap.I;
			if (run.Metrics != null)
			{
				if (run.Metrics.TextTop != 0.0)
				{
					top -= run.Metrics.TextTop;
				}
			}
			if (((top >= gap.G && top <= gapBottom) || (bottom >= gap.G && bottom <= gapBottom)) && (left >= gap.F || right >= gap.F) && (left <= gapRight || right <= gapRight))
			{
				return true;
			}
			return false;
		}

		/// <summary>
		/// The first pass gets null gaps. A second pass, started only from that first pass, gets
		/// the collected floating-object rectangles and never collects new ones, so the recursion
		/// goes at most one level deep.
		/// </summary>
		private void FormatParagraph(NNC paragraph, List<NPD> gaps)
		{
			NVC style = paragraph.Style;
			System.Windows.FlowDirection flowDirection = this.context.AB(style);
			double width = paragraph.BoundingBox.H;
			bool isLeftToRight = flowDirection == System.Windows.FlowDirection.LeftToRight;
			int length = paragraph.UF;
			WYC indentation = null;
			// An empty paragraph is given one placeholder line. Indentation narrows its box, and
			// the run and inline loop below is skipped.
			if (length == 0)
			{
				if (style != null)
				{
					style.Y<WYC>(NNC.AC, ref indentation);
					RSC textStyle = style.X(TMC.J);
					if (textStyle != null)
					{
						// Only when the paragraph-mark style is direct formatting and the text
						// style is not does the text style get passed to V.
						RSC markStyle = style.X(NNC.GC);
						if (markStyle != null && markStyle.IsDirectFormatting && !textStyle.IsDirectFormatting)
						{
							style.V(textStyle, false);
						}
					}
				}
				paragraph.FirstLineMetrics = this.H(null, JZC.B(9599), style);
				if (indentation != null)
				{
					if (indentation.Left != null)
					{
						// For example, a width of 100 with a left indent of 30 gives 70, and in
						// left-to-right flow F moves 30 to the right. When the width falls to 0 or
						// below, the placeholder's width is used instead.
						width -= indentation.Left.Value;
						if (width <= 0.0)
						{
							width = paragraph.FirstLineMetrics.Width;
						}
						paragraph.BoundingBox.H = width;
						if (isLeftToRight)
						{
							paragraph.BoundingBox.F += indentation.Left.Value;
						}
					}
					if (indentation.Right != null)
					{
						width -= indentation.Right.Value;
						if (width <= 0.0)
						{
							width = paragraph.FirstLineMetrics.Width;
						}
						paragraph.BoundingBox.H = width;
						if (!isLeftToRight)
						{
							paragraph.BoundingBox.F -= indentation.Right.Value;
						}
					}
				}
				// Start is the left edge for left-to-right flow and the right edge (F + width) for
				// right-to-left flow.
				paragraph.FirstLineMetrics.Start = (isLeftToRight ? paragraph.BoundingBox.F : (paragraph.BoundingBox.F + width));
				paragraph.LastLineHeight = (paragraph.BoundingBox.I = paragraph.FirstLineMetrics.Height);
			}
			else
			{
				System.Windows.TextAlignment justification = this.context.Defaults.Justification;
				DocumentFormat.OpenXml.Wordprocessing.LineSpacingRuleValues lineSpacingRule = this.context.Defaults.LineSpacingRule;
				DocumentFormat.OpenXml.Wordprocessing.VerticalTextAlignmentValues verticalAlignment = DocumentFormat.OpenXml.Wordprocessing.VerticalTextAlignmentValues.Baseline;
				List<YNC.XNC> tabs = null;
				double lineSpacing = 0.0;
				// lineStart is the edge that lines grow from. Right-to-left positions below are
				// therefore computed as lineStart − distance − width.
				double lineStart = isLeftToRight ? paragraph.BoundingBox.F : (paragraph.BoundingBox.F + width);
				double lineTop = paragraph.BoundingBox.G;
				if (style != null)
				{
					style.Y<System.Windows.TextAlignment>(NNC.ZB, ref justification);
					style.Y<DocumentFormat.OpenXml.Wordprocessing.LineSpacingRuleValues>(NNC.EC, ref lineSpacingRule);
					style.Y<DocumentFormat.OpenXml.Wordprocessing.VerticalTextAlignmentValues>(NNC.YB, ref verticalAlignment);
					style.Y<WYC>(NNC.AC, ref indentation);
					style.Y<double>(NNC.DC, ref lineSpacing);
					CXC.FH(tabs = style.ParagraphTabs, lineStart, isLeftToRight);
				}
				double firstLineIndent = 0.0;
				double minimumWidth = 0.0;
				if (indentation != null)
				{
					if (indentation.Left != null)
					{
						width -= indentation.Left.Value;
						if (width <= 0.0)
						{
							// The fallback width is cached in minimumWidth so that the
							// right-indent check below reuses it instead of measuring again.
							width = (minimumWidth = this.H(null, JZC.B(9599), style).Width);
						}
						paragraph.BoundingBox.H = width;
						if (isLeftToRight)
						{
							lineStart += indentation.Left.Value;
							paragraph.BoundingBox.F = lineStart;
						}
					}
					if (indentation.Right != null)
					{
						width -= indentation.Right.Value;
						if (width <= 0.0)
						{
							if (minimumWidth == 0.0)
							{
								minimumWidth = this.H(null, JZC.B(9599), style).Width;
							}
							width = minimumWidth;
						}
						paragraph.BoundingBox.H = width;
						if (!isLeftToRight)
						{
							lineStart -= indentation.Right.Value;
						}
					}
					if (indentation.FirstLine != null)
					{
						firstLineIndent = indentation.FirstLine.Value;
						// A negative first-line indent widens the box and, in left-to-right flow,
						// moves its left edge out. For example, -20 adds 20 to H and subtracts 20
						// from F.
						if (firstLineIndent < 0.0)
						{
							paragraph.BoundingBox.H -= firstLineIndent;
							if (isLeftToRight)
							{
								paragraph.BoundingBox.F += firstLineIndent;
							}
						}
					}
				}
				bool isFirstLine = true;
				// restartLine reformats the same text position with a new start or width.
				// originalStart and originalWidth restore the full line once a gap has been
				// passed.
				bool restartLine = false;
				bool hasFixedPosition = false;
				int position = 0;
				TextLineBreak lineBreak = null;
				TextRunBounds baselineBounds = null;
				List<NPD> floatingGaps = null;
				NPD currentGap = null;
				double originalStart = lineStart;
				double originalWidth = width;

				// On the gap pass, a free segment beside a gap is only used when it is wider than
				// the JZC.B(20721) text measured in this style.
				if (gaps != null)
				{
					minimumWidth = this.H(null, JZC.B(20721), style).Width;
				}
				this.paragraphSource.CurrentRun = paragraph;
				JOC paragraphProperties = new JOC(flowDirection, justification, isFirstLine, false, new BSC(null, this.context), System.Windows.TextWrapping.Wrap, lineSpacing, firstLineIndent, 0.0);
				while (position < length)
				{
					if (lineSpacing != 0.0)
					{
						switch (lineSpacingRule)
						{
							case DocumentFormat.OpenXml.Wordprocessing.LineSpacingRuleValues.AtLeast:
								paragraphProperties.J(0.0);
								using (TextLine measuredLine = this.paragraphFormatter.FormatLine(this.paragraphSource, position, width, paragraphProperties, lineBreak))
								{
									if (measuredLine.Height < lineSpacing)
									{
										paragraphProperties.J(lineSpacing);
									}
								}
								break;
							case DocumentFormat.OpenXml.Wordprocessing.LineSpacingRuleValues.Auto:
								paragraphProperties.J(0.0);
								if (lineSpacing != 1.0)
								{
									using (TextLine scaledLine = this.paragraphFormatter.FormatLine(this.paragraphSource, position, width, paragraphProperties, lineBreak))
									{
										paragraphProperties.J(scaledLine.Height * lineSpacing);
									}
								}
								break;
						}
					}
					// The first-line flag and indent apply to the first line only, so they are
					// cleared once, after that line has been placed.
					if (!isFirstLine && paragraphProperties.FirstLineInParagraph)
					{
						paragraphProperties.L(false);
						paragraphProperties.K(0.0);
					}
					using (TextLine line = this.paragraphFormatter.FormatLine(this.paragraphSource, position, width, paragraphProperties, lineBreak))
					{
						double baselineOffset;
						switch (verticalAlignment)
						{
							case DocumentFormat.OpenXml.Wordprocessing.VerticalTextAlignmentValues.Top:
								baselineOffset = line.TextHeight;
								break;
							case DocumentFormat.OpenXml.Wordprocessing.VerticalTextAlignmentValues.Center:
								baselineOffset = line.Height / 2.0;
								break;
							case DocumentFormat.OpenXml.Wordprocessing.VerticalTextAlignmentValues.Bottom:
								baselineOffset = line.Height;
								break;
							default:
								baselineOffset = line.Baseline;
								break;
						}
						restartLine = false;
						double lineHeight = line.Height;
						IList<TextSpan<TextRun>> spans = line.GetTextRunSpans();
						FXC.GetLineMetrics(spans, line, out double underlinePosition, out double underlineThickness, out baselineBounds);
						using (IEnumerator<TextSpan<TextRun>> enumerator = spans.GetEnumerator())
						{
							while (enumerator.MoveNext())
							{
								TextSpan<TextRun> current = enumerator.Current;
								RQC runSpan = current.Value as RQC;
								if (runSpan != null)
								{
									// Runs already placed keep their position when a line is
									// reformatted after a restart. A run that triggered a restart
									// is not marked, so it is placed again.
									if (!runSpan.Run.IsFormatted)
									{
										double distance = line.GetDistanceFromCharacterHit(new CharacterHit(runSpan.Run.Position, 0));
										IList<TextBounds> textBounds = line.GetTextBounds(runSpan.Run.Position, current.Length);
										Rect rectangle = textBounds[0].Rectangle;
										Rect runRectangle = textBounds[0].TextRunBounds[0].Rectangle;
										// Justified runs for which JG returns true get one
										// position per content segment, measured from each
										// segment's character offset. When the running offset
										// passes the span length, KG is given the span length and
										// the loop stops.
										if (justification == System.Windows.TextAlignment.Justify && runSpan.Run.JG())
										{
											int offset = 0;
											runSpan.Run.BoundingBox.F = ( isLeftToRight ? (lineStart + distance) : (lineStart - distance - rectangle.Width));
											for (int j = 0; j < runSpan.Run.Content.Count; j++)
											{
												BPC segment = runSpan.Run.Content[j];
												if (isLeftToRight)
												{
													segment.LD = lineStart + line.GetDistanceFromCharacterHit(new CharacterHit(runSpan.Run.Position + offset, 0));
												}
												else
												{
													IList<TextBounds> segmentBounds = line.GetTextBounds(runSpan.Run.Position + offset, segment.HG);
													segment.LD = lineStart - line.GetDistanceFromCharacterHit(new CharacterHit(runSpan.Run.Position + offset, 0)) - segmentBounds[0].Rectangle.Width;
												}
												segment.MD = lineTop + baselineOffset;
												offset += segment.HG;
												if (offset > current.Length)
												{
													runSpan.Run.KG(current.Length);
													break;
												}
											}
										}
										else
										{
											runSpan.Run.LD = runSpan.Run.BoundingBox.F = ( isLeftToRight ? (lineStart + distance) : (lineStart - distance - rectangle.Width));
										}
										// G and MD hold lineTop plus the baseline offset, not the
										// top of the run's rectangle.
										runSpan.Run.MD = (runSpan.Run.BoundingBox.G = lineTop + baselineOffset);
										runSpan.Run.BoundingBox.H = rectangle.Width;
										// Superscript and subscript runs borrow the y and height
										// of the line's baseline run. When there is none, a
										// superscript's y is made non-negative.
										if (runSpan.Properties.BaselineAlignment != System.Windows.BaselineAlignment.Baseline)
										{
											if (baselineBounds == null)
											{
												if (runSpan.Properties.BaselineAlignment == System.Windows.BaselineAlignment.Superscript)
												{
													runRectangle.Y = Math.Abs(runRectangle.Y);
												}
											}
											else
											{
												Rect baselineRectangle = baselineBounds.Rectangle;
												runRectangle.Y = baselineRectangle.Y;
												runRectangle.Height = baselineBounds.Rectangle.Height;
											}
										}
										// The first run or inline placed on the first line fixes
										// the paragraph's first-line metrics; later ones leave
										// them alone.
										if (isFirstLine && paragraph.FirstLineMetrics == null)
										{
											paragraph.FirstLineMetrics = new OVC(line, lineHeight, (isLeftToRight ? (lineStart + distance) : (lineStart - distance)));
										}
										runSpan.Run.BoundingBox.I = runRectangle.Height;
										// With Exact spacing, an IG run taller than the line gets
										// RD called with its top offset, and its box is clipped to
										// the line height.
										if (lineSpacingRule == DocumentFormat.OpenXml.Wordprocessing.LineSpacingRuleValues.Exact && lineSpacing != 0.0 && runSpan.Run.BoundingBox.I > lineHeight && runSpan.Run.IG)
										{
											runSpan.Run.RD(0.0, Math.Abs(runRectangle.Top));
											runSpan.Run.BoundingBox.I = lineHeight;
										}
										if (gaps != null)
										{
											NPD gap = FXC.FindGap(runSpan.Run, gaps);
											// A newly hit gap that lies ahead of lineStart cuts
											// the line short at the gap and reformats it. For
											// example, in left-to-right flow with lineStart 50 and
											// gap.F 200, the width becomes 150.
											if (gap != null && gap != currentGap && (isLeftToRight ? (gap.F > lineStart) : (lineStart > gap.F + gap.H)))
											{
												width = ( isLeftToRight ? (gap.F - lineStart) : (lineStart - (gap.F + gap.H)));
												currentGap = gap;
												restartLine = true;
												break;
											}
											// When a line doesn't fit, any current gap is skipped
											// over first. For example, with start 50, width 400
											// and a gap from 200 of width 100, lineStart becomes
											// 300 and the width 150, and the line is retried there
											// if 150 exceeds minimumWidth. Otherwise the full
											// width is restored and the whole line moves down by
											// its height without advancing the position.
											if (line.IsTruncated)
											{
												if (currentGap != null)
												{
													lineStart = ( isLeftToRight ? (currentGap.F + currentGap.H) : currentGap.F);
													width = ( isLeftToRight ? (originalStart + originalWidth - lineStart) : (lineStart - paragraph.BoundingBox.F));
													currentGap = null;
													if (width > minimumWidth)
													{
														restartLine = true;
														break;
													}
												}
												lineStart = originalStart;
												width = originalWidth;
												lineTop += lineHeight;
												paragraph.BoundingBox.I += lineHeight;
												restartLine = true;
												break;
											}
										}
										runSpan.Run.Metrics = new GQC(baselineOffset, runRectangle.Top, underlinePosition, underlineThickness, line, runSpan.Properties);
										runSpan.Run.OD();
										runSpan.Run.IsFormatted = true;
									}
								}
								else
								{
									PPC inlineSpan = current.Value as PPC;
									if (inlineSpan != null)
									{
										if (!inlineSpan.Inline.IsFormatted)
										{
											// An inline met for the first time is placed by G and
											// then the line is restarted, so the text reflows
											// around its size. An anchored inline sits at distance
											// 0 on the paragraph top and is marked hidden.
											if (!inlineSpan.IsPositioned)
											{
												hasFixedPosition = inlineSpan.Inline.HasFixedPosition;
												double distance = (hasFixedPosition ? 0.0 : line.GetDistanceFromCharacterHit(new CharacterHit(inlineSpan.Inline.Position, 0)));
												double inlineStart = (isLeftToRight ? (lineStart + distance) : (lineStart - distance));
												double containerStart = (isLeftToRight ? paragraph.BindingElement.SP.BO.O.F : (paragraph.BindingElement.SP.BO.O.F + paragraph.BindingElement.SP.BO.O.H));
												inlineSpan.G(inlineStart, hasFixedPosition ? paragraph.BoundingBox.G : lineTop, baselineOffset, containerStart, isLeftToRight ? (lineStart + width - inlineStart) : (width - (lineStart - inlineStart)), flowDirection, tabs, spans, line, paragraph, this.context);
												inlineSpan.IsPositioned = true;
												inlineSpan.IsHidden = hasFixedPosition;
												// Only on the first pass does an anchored inline
												// with wrapping style EQC.B add a gap. PD runs
												// first, then the wrapping margin is applied through
												// E to the copied box.
												if (hasFixedPosition && gaps == null)
												{
													if (inlineSpan.Inline.Wrapping != null)
													{
														if (inlineSpan.Inline.Wrapping.Style == EQC.B)
														{
															if (floatingGaps == null)
															{
																floatingGaps = new List<NPD>();
															}
															inlineSpan.Inline.PD();
															NPD floatingGap = new NPD(inlineSpan.Inline.BoundingBox.F, inlineSpan.Inline.BoundingBox.G, inlineSpan.Inline.BoundingBox.H, inlineSpan.Inline.BoundingBox.I);
															inlineSpan.Inline.Wrapping.Margin.E(floatingGap);
															floatingGaps.Add(floatingGap);
														}
													}
												}
												restartLine = true;
												break;
											}
											// A fixed-size inline cannot make the line taller than
											// its text height.
											if (inlineSpan.Inline.HasFixedSize && lineHeight > line.TextHeight)
											{
												lineHeight = line.TextHeight;
											}
											if (isFirstLine && paragraph.FirstLineMetrics == null)
											{
												paragraph.FirstLineMetrics = new OVC(line, lineHeight, (isLeftToRight ? inlineSpan.Inline.BoundingBox.F : (inlineSpan.Inline.BoundingBox.F + inlineSpan.Inline.BoundingBox.H)));
											}
											inlineSpan.Inline.Metrics = new GQC(0.0, lineTop, underlinePosition, underlineThickness, line, inlineSpan.Properties);
											inlineSpan.Inline.OD();
											inlineSpan.Inline.IsFormatted = true;
										}
									}
								}
							}
						}
						// Restarting skips advancing position, lineBreak and lineTop, so the same
						// text is formatted again with the new start or width.
						if (restartLine)
						{
							continue;
						}
						// After text placed before a gap, the following text continues to the
						// right of the gap on the same lineTop, provided the remaining width
						// exceeds minimumWidth.
						if (currentGap != null)
						{
							lineStart = (isLeftToRight ? (currentGap.F + currentGap.H) : currentGap.F);
							width = (isLeftToRight ? (originalStart + originalWidth - lineStart) : (lineStart - paragraph.BoundingBox.F));
							currentGap = null;
							if (width > minimumWidth)
							{
								position += line.Length;
								continue;
							}
						}
						// Once a line has been placed on its own row, the next one starts again
						// from the full original width.
						if (lineStart != originalStart)
						{
							lineStart = originalStart;
							width = originalWidth;
						}
						lineTop += lineHeight;
						paragraph.BoundingBox.I += lineHeight;
						paragraph.LastLineHeight = lineHeight;
						position += line.Length;
						lineBreak = line.GetTextLineBreak();
						isFirstLine = false;
					}
				}
				// Gaps stored on the paragraph go ahead of the newly found ones and are then
				// cleared. This keeps the recursive pass from picking them up again.
				if (paragraph.Gaps != null)
				{
					if (floatingGaps != null)
					{
						floatingGaps.InsertRange(0, paragraph.Gaps);
					}
					else
					{
						floatingGaps = paragraph.Gaps;
					}
					paragraph.Gaps = null;
				}
				if (floatingGaps != null)
				{
					// AG(true) is called before the paragraph is reformatted around all the gaps.
					// The gaps are stored back on the paragraph afterwards.
					paragraph.AG(true);
					this.FormatParagraph(paragraph, floatingGaps);
					paragraph.Gaps = floatingGaps;
				}
			}
		}
	}
}

namespace A
{
	/// <summary>
	/// Builds a background element whose box covers the whole page, filled from the background's
	/// properties or its style reference.
	/// </summary>
	internal class GXC : HQC
	{
		private readonly DocumentFormat.OpenXml.Presentation.Background background;

		// The fill the background was drawn with; a shape that uses the background fill takes it (G).
		private ElementFill backgroundFill;

		internal ElementFill G
		{
			get { return backgroundFill; }
		}

		/// <summary>
		/// Private so that instances come only from JB, which runs Build right after construction.
		/// </summary>
		private GXC(DocumentFormat.OpenXml.Presentation.Background background, JYC owner, DTC container)
		: base (owner, container)
		{
			this.background = background;
			Y.Id = JZC.B(273);
		}

		internal static GXC JB(DocumentFormat.OpenXml.Presentation.Background background, JYC owner, IYC partSource, DTC container)
		{
			GXC result = new GXC(background, owner, container);
			result.Build(partSource);
			return result;
		}

		private void Build(IYC partSource)
		{
			// The box starts at the origin and takes the width and height of AB.K.U.
			Y.BoundingBox.F = 0.0;
			Y.BoundingBox.G = 0.0;
			Y.BoundingBox.H = AB.K.U.Width;
			Y.BoundingBox.I = AB.K.U.Height;
			ElementFill fill = null;
			if (background.BackgroundProperties != null)
			{
				// Image fills are applied as soon as they are found. Of the solid and gradient
				// fills, the last one found is the one kept.
				IEnumerator<OpenXmlElement> enumerator = background.BackgroundProperties.Elements().GetEnumerator();
				try
				{
					while (enumerator.MoveNext())
					{
						OpenXmlElement current = enumerator.Current;
						DocumentFormat.OpenXml.Drawing.BlipFill blipFill = current as DocumentFormat.OpenXml.Drawing.BlipFill;
						if (blipFill != null)
						{
							ApplyImageFill(blipFill, partSource);
							continue;
						}
						if (current is DocumentFormat.OpenXml.Drawing.SolidFill || current is DocumentFormat.OpenXml.Drawing.GradientFill)
						{
							fill = new ElementFill(current);
						}
					}
				}
				finally
				{
					if (enumerator != null)
					{
						enumerator.Dispose();
					}
				}
			}
			if (background.BackgroundStyleReference != null)
			{
				// A style reference overrides any fill taken from the properties, and a missing
				// index counts as 0.
				uint styleIndex = (uint)(background.BackgroundStyleReference.Index ?? (UInt32Value)0u);
				fill = AB.L.R(styleIndex);
				fill.SetFill(background.BackgroundStyleReference);
			}
			// Stored even when null, so G returns null for a background without a colour or
			// gradient fill.
			backgroundFill = fill;
			if (fill != null)
			{
				// The fill's bounds are relative to the element at 0,0, while the brush is sized
				// from the absolute box, which also starts at 0,0.
				NPD bounds = new NPD(0.0, 0.0, Y.BoundingBox.H, Y.BoundingBox.I);
				System.Windows.Media.Brush brush = fill.CreateBrush(AB.L, new System.Windows.Rect(Y.BoundingBox.F, Y.BoundingBox.G, Y.BoundingBox.H, Y.BoundingBox.I), ShapeTransform != null ? ShapeTransform.RotationAngle : 0.0);
				MXC shapeFill = MXC.HE(Y.BindingElement.SP, null, bounds, brush);
				Y.CF(shapeFill);
			}
		}

		private void ApplyImageFill(DocumentFormat.OpenXml.Drawing.BlipFill blipFill, IYC partSource)
		{
			DocumentFormat.OpenXml.Packaging.ImagePart imagePart;
			// partSource selects where the embed id is resolved: B uses AB.M, C uses AB.N, and any
			// other value uses AB.P.
			switch (partSource)
			{
			default:
				imagePart = (AB.P((string)blipFill.Blip.Embed) as DocumentFormat.OpenXml.Packaging.ImagePart);
				break;
			case IYC.B:
				imagePart = (AB.M.K((string)blipFill.Blip.Embed) as DocumentFormat.OpenXml.Packaging.ImagePart);
				break;
			case IYC.C:
				imagePart = (AB.N.K((string)blipFill.Blip.Embed) as DocumentFormat.OpenXml.Packaging.ImagePart);
				break;
			}
			// A related part that is not an image gives null through the cast, and no fill is
			// added.
			if (imagePart != null)
			{
				// The image is sized to the box, with its width and height truncated to whole
				// numbers.
				WWC imageFill = WWC.HE(Y.BindingElement, imagePart.GetStream(), (int)Y.BoundingBox.H, (int)Y.BoundingBox.I, blipFill.SourceRectangle, null, AB.K);
				if (imageFill != null)
				{
					Y.CF(imageFill);
				}
			}
		}
	}
}
