/*
 * Static helpers for underlines and strikethroughs on spreadsheet text runs. A turns an Open XML
 * underline setting into a one-entry TextDecorationCollection with a thin pen in the given brush,
 * and stores it on a style under OMC.Q. B reads such a decoration back for a laid-out run and
 * emits a YXC line beneath it, matching the line to neighbouring runs that carry the same dash
 * pattern. C emits a black strikethrough line. FindDecoration and HasSameStyle serve B's neighbour
 * check, which follows each run's Previous and Next links.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Media;
using SysDoubleCollection = System.Windows.Media.DoubleCollection;
using SysUnderline = DocumentFormat.OpenXml.Spreadsheet.Underline;
using SysUnderlineValues = DocumentFormat.OpenXml.Spreadsheet.UnderlineValues;

namespace A
{
	internal static class KTC
	{
		public static void A(AXC style, SysUnderline underline, Brush brush, ZWC context)
		{
            // A new collection built from the standard underline, so the decoration edited below
            // is a clone and the shared WPF value stays as it was.
            TextDecorationCollection decorations = new TextDecorationCollection(System.Windows.TextDecorations.Underline);
			if (decorations.Count == 0)
			{
				return;
			}
			Brush underlineBrush = brush;
			TextDecoration decoration = decorations[0].Clone();
			// A missing value and every value except None get the same 0.5-wide pen, so double and
			// accounting styles draw as one line; None returns before anything is stored on the
			// style.
			if (underline.Val != null)
			{
				switch (underline.Val.Value)
				{
					case SysUnderlineValues.Single:
					case SysUnderlineValues.Double:
					case SysUnderlineValues.SingleAccounting:
					case SysUnderlineValues.DoubleAccounting:
					{
						decoration.Pen = new System.Windows.Media.Pen(underlineBrush, 0.5);
						break;
					}
					case SysUnderlineValues.None:
					{
						return;
					}
					default:
					{
                        decoration.Pen = new System.Windows.Media.Pen(underlineBrush, 0.5);
						break;
					}
				}
			}
			else
			{
                decoration.Pen = new System.Windows.Media.Pen(underlineBrush, 0.5);
			}
			// The clone replaces the original entry so the stored collection holds only the styled
			// decoration.
			decorations.Remove(decorations[0]);
			decorations.Add(decoration);
			style.U<TextDecorationCollection>(INC.G(OMC.Q, decorations));
		}

		public static void B(OMC run, TextDecoration decoration)
		{
			// A decoration without a pen draws nothing.
			if (decoration.Pen == null)
			{
				return;
			}
			SolidColorBrush solidBrush = decoration.Pen.Brush as SolidColorBrush;
			YXC line = YXC.TD(run.BindingElement, null, false);
			// Brushes that are not solid colours fall back to black.
			line.KD = (solidBrush == null ? new Nullable<Color>(Color.FromRgb(0, 0, 0)) : new Nullable<Color>(solidBrush.Color));
			if (decoration.Pen.DashStyle != null)
			{
                SysDoubleCollection dashes = decoration.Pen.DashStyle.Dashes;
				if (dashes != null && dashes.Count > 0)
				{
                    double[] values = new double[dashes.Count];
					dashes.CopyTo(values, 0);
					line.LD = values;
				}
			}

            // Starts at the run's baseline (box top G minus ActualBaseline plus Baseline), then
            // moves down by the pen thickness.
            double position = run.BoundingBox.G - run.Metrics.ActualBaseline + run.Metrics.Baseline + decoration.Pen.Thickness;
            double thickness;
          
			// When the previous or next run has an underline with the same dash pattern, the run's
			// UnderlinePosition and UnderlineThickness metrics are used; otherwise the typeface
			// values are scaled by font size. Example: typeface UnderlinePosition -0.1 and
			// UnderlineThickness 0.05 at em size 20 add 2 to the position and give thickness 1.
			if (HasSameStyle(FindDecoration(run.Previous as OMC, System.Windows.TextDecorationLocation.Underline), decoration) || HasSameStyle(FindDecoration(run.Next as OMC, System.Windows.TextDecorationLocation.Underline), decoration))
			{
				position += run.Metrics.UnderlinePosition;
                thickness = run.Metrics.UnderlineThickness;
			}
			else
			{
                position += Math.Abs(run.Metrics.Properties.Typeface.UnderlinePosition * run.Metrics.Properties.FontRenderingEmSize);
                thickness = run.Metrics.Properties.Typeface.UnderlineThickness * run.Metrics.Properties.FontRenderingEmSize;
			}
			line.JD = thickness;

			line.HF();
			// The line spans the run's box from F to F plus width H at the computed y.
			line.BD(run.BoundingBox.F, position, true);
			line.KF(run.BoundingBox.F + run.BoundingBox.H, position, true);
			line.IF();
		}

		/// <summary>
		/// Draws a black strikethrough across the run, with the typeface's thickness and position
		/// scaled by em size. The position is subtracted because y grows downward. Example: em size
		/// 20, StrikethroughPosition 0.3 and thickness 0.05 give y = baseline - 1 - 6, which is 7
		/// units above the baseline.
		/// </summary>
		public static void C(OMC run)
		{
			YXC line = YXC.TD(run.BindingElement, null, false);
            line.KD = new Nullable<Color>(Color.FromRgb(0, 0, 0));
            line.JD = run.Metrics.Properties.Typeface.StrikethroughThickness * run.Metrics.Properties.FontRenderingEmSize;
			double num = run.BoundingBox.G - run.Metrics.ActualBaseline + run.Metrics.Baseline - line.JD - run.Metrics.Properties.Typeface.StrikethroughPosition * run.Metrics.Properties.FontRenderingEmSize;
			line.HF();
			line.BD(run.BoundingBox.F, num, true);
			line.KF(run.BoundingBox.F + run.BoundingBox.H, num, true);
			line.IF();
		}

		/// <summary>
		/// Returns the first decoration at the given location in the run's OMC.Q collection; it
		/// returns null for a null run, a null style or no stored collection.
		/// </summary>
		private static TextDecoration FindDecoration(OMC run, System.Windows.TextDecorationLocation location)
		{
			if (run == null || run.Style == null)
			{
				return null;
			}
            TextDecorationCollection decorations = null;
			if (run.Style.S<TextDecorationCollection>(OMC.Q, ref decorations))
			{
				using (TextDecorationCollection.Enumerator enumerator = decorations.GetEnumerator())
				{
					while (enumerator.MoveNext())
					{
                        TextDecoration current = enumerator.Current;
						if (current.Location != location)
						{
							continue;
						}
						return current;
					}
				}
			}
			return null;
		}

		/// <summary>
		/// Compares dash patterns only. Two pens without a dash style match, and so do two dash
		/// styles without dash arrays; otherwise the arrays need equal length and equal entries.
		/// Brush and thickness are ignored, and a null decoration or pen never matches.
		/// </summary>
		private static bool HasSameStyle(TextDecoration first, TextDecoration second)
		{
			if (first == null || second == null)
			{
				return false;
			}
			if (first.Pen == null || second.Pen == null)
			{
				return false;
			}
			if (first.Pen.DashStyle == null && second.Pen.DashStyle == null)
			{
				return true;
            }
			if (first.Pen.DashStyle == null || second.Pen.DashStyle == null)
			{
				return false;
			}
            SysDoubleCollection firstDashes = first.Pen.DashStyle.Dashes;
            SysDoubleCollection secondDashes = second.Pen.DashStyle.Dashes;
			if (firstDashes == null && secondDashes == null)
			{
				return true;
			}
			if (firstDashes == null || secondDashes == null || firstDashes.Count != secondDashes.Count)
			{
				return false;
			}
			for (int i = 0; i < firstDashes.Count; i++)
			{
				if (firstDashes[i] != secondDashes[i])
				{
					return false;
				}
			}
			return true;
		}
	}
}
