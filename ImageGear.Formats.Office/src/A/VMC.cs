/*
 * Turns Wordprocessing underline settings into WPF text decorations and draws underline and
 * strikethrough lines as path elements on laid-out text elements. A stores one styled underline
 * TextDecoration in the target's XMC.EB property. B reads such a decoration back, builds a
 * horizontal path across the element's bounding box and attaches it with MF. When the previous or
 * next element carries an underline with the same dash pattern, B takes position and thickness
 * from the element's metrics instead of scaling the typeface values. C draws a black strikethrough
 * line in the same way.
 */
using System.Windows;
using System.Windows.Media;
using System.Linq;
using System;
using W = DocumentFormat.OpenXml.Wordprocessing;

namespace A {
    internal static class VMC {
        /// <summary>
        /// Thick and heavy styles use a pen width of 1, and all others use 0.5. WPF multiplies dash
        /// lengths by pen thickness, so Dash {12, 8} at 0.5 draws a 6-unit dash and a 4-unit gap.
        /// Underline None returns without touching the target. A missing Val gives a plain 0.5-wide
        /// line.
        /// </summary>
        public static void A(NVC target, W.Underline underline, Brush defaultBrush, ONC font) {
            // Starts from WPF's stock underline, so the decoration's Location stays Underline,
            // which FindDecoration later matches on.
            TextDecorationCollection decorations = new TextDecorationCollection(TextDecorations.Underline);
            if (decorations.Count == 0) {
                return;
            }
            // defaultBrush reaches DPC.A only as a SolidColorBrush. Any other brush type is passed
            // as null.
            Brush brush = DPC.A(underline.Color, underline.ThemeColor, underline.ThemeShade, underline.ThemeTint, defaultBrush as SolidColorBrush, font);
            // The stock decoration is shared, so it is cloned before its Pen is replaced.
            TextDecoration decoration = decorations [0].Clone();
            if (underline.Val != null) {
                switch (underline.Val.Value) {
                    case W.UnderlineValues.None:
                        return;
                    case W.UnderlineValues.Thick:
                        decoration.Pen = new Pen(brush, 1);
                        break;
                    case W.UnderlineValues.Dotted:
                        decoration.Pen = new Pen(brush, 0.5);
                        decoration.Pen.DashStyle = new DashStyle(new double[] { 2, 4 }, 0);
                        break;
                    case W.UnderlineValues.DottedHeavy:
                        decoration.Pen = new Pen(brush, 1);
                        decoration.Pen.DashStyle = new DashStyle(new double[] { 1, 3 }, 0);
                        break;
                    case W.UnderlineValues.Dash:
                        decoration.Pen = new Pen(brush, 0.5);
                        decoration.Pen.DashStyle = new DashStyle(new double[] { 12, 8 }, 0);
                        break;
                    case W.UnderlineValues.DashedHeavy:
                        decoration.Pen = new Pen(brush, 1);
                        decoration.Pen.DashStyle = new DashStyle(new double[] { 6, 4 }, 0);
                        break;
                    case W.UnderlineValues.DashLong:
                        decoration.Pen = new Pen(brush, 0.5);
                        decoration.Pen.DashStyle = new DashStyle(new double[] { 24, 14 }, 0);
                        break;
                    case W.UnderlineValues.DashLongHeavy:
                        decoration.Pen = new Pen(brush, 1);
                        decoration.Pen.DashStyle = new DashStyle(new double[] { 20, 10 }, 0);
                        break;
                    case W.UnderlineValues.DotDash:
                        decoration.Pen = new Pen(brush, 0.5);
                        decoration.Pen.DashStyle = new DashStyle(new double[] { 2, 5, 12, 5 }, 0);
                        break;
                    case W.UnderlineValues.DashDotHeavy:
                        decoration.Pen = new Pen(brush, 1);
                        decoration.Pen.DashStyle = new DashStyle(new double[] { 1, 4, 6, 4 }, 0);
                        break;
                    case W.UnderlineValues.DotDotDash:
                        decoration.Pen = new Pen(brush, 0.5);
                        decoration.Pen.DashStyle = new DashStyle(new double[] { 2, 5, 2, 5, 12, 5 }, 0);
                        break;
                    case W.UnderlineValues.DashDotDotHeavy:
                        decoration.Pen = new Pen(brush, 1);
                        decoration.Pen.DashStyle = new DashStyle(new double[] { 1, 4, 1, 4, 6, 4 }, 0);
                        break;
                    default:
                        decoration.Pen = new Pen(brush, 0.5);
                        break;
                }
            }
            else {
                decoration.Pen = new Pen(brush, 0.5);
            }
            // Swapping the only entry leaves a collection that holds just the styled decoration.
            decorations.Remove(decorations [0]);
            decorations.Add(decoration);
            // Stored under XMC.EB, the same property FindDecoration reads when B checks
            // neighbouring elements.
            target.AB<TextDecorationCollection>(RSC.F(XMC.EB, decorations));
        }

        /// <summary>
        /// Does nothing when the decoration has no pen. Non-solid brushes fall back to black, and
        /// the pen's dash array is copied onto the path so the drawn line keeps the same pattern.
        /// </summary>
        public static void B(XMC element, TextDecoration decoration) {
            if (decoration.Pen == null) {
                return;
            }
            SolidColorBrush brush = decoration.Pen.Brush as SolidColorBrush;
            PUC path = PUC.NF(element.BindingElement, JZC.B(1291), false);
            path.FE = (brush != null) ? brush.Color : Color.FromRgb(0, 0, 0);
            if (decoration.Pen.DashStyle != null) {
                DoubleCollection dashes = decoration.Pen.DashStyle.Dashes;
                if (dashes != null && dashes.Count > 0) {
                    double[] dashArray = new double[dashes.Count];
                    dashes.CopyTo(dashArray, 0);
                    path.GE = dashArray;
                }
            }
            // Starts from the element's baseline y given by LF, then moves down by the pen
            // thickness before the underline offset is added.
            double y = element.LF + decoration.Pen.Thickness;
            double thickness;
            // If either neighbour's underline has matching dashes, the metrics' own underline
            // values are used. Otherwise the typeface's em-relative values are scaled by font
            // size. For example, a position of -0.1 at size 20 adds 2, and a thickness of 0.05
            // gives 1. Math.Abs turns the typeface's signed position into a downward offset.
            if (HasSameDashes(FindDecoration(element.Previous as XMC, TextDecorationLocation.Underline), decoration) || HasSameDashes(FindDecoration(element.Next as XMC, TextDecorationLocation.Underline), decoration)) {
                y += element.Metrics.UnderlinePosition;
                thickness = element.Metrics.UnderlineThickness;
            }
            else {
                y += Math.Abs(element.Metrics.Properties.Typeface.UnderlinePosition * element.Metrics.Properties.FontRenderingEmSize);
                thickness = element.Metrics.Properties.Typeface.UnderlineThickness * element.Metrics.Properties.FontRenderingEmSize;
            }
            path.EE = thickness;
            path.VG();
            // The line runs from the bounding box's left edge to its right edge at the same y.
            path.SD(element.BoundingBox.F, y, true);
            path.YG(element.BoundingBox.F + element.BoundingBox.H, y, true);
            path.WG();
            path.PD();
            element.MF(path);
        }

        /// <summary>
        /// Strikethrough y is LF minus the thickness minus the scaled typeface position. At size 20
        /// with a position of 0.3 and a thickness of 0.05, EE is 1 and y is LF - 1 - 6 = LF - 7.
        /// </summary>
        public static void C(XMC element) {
            PUC path = PUC.NF(element.BindingElement, JZC.B(1296), false);
            path.FE = Color.FromRgb(0, 0, 0);
            path.EE = element.Metrics.Properties.Typeface.StrikethroughThickness * element.Metrics.Properties.FontRenderingEmSize;
            double y = element.LF - path.EE - element.Metrics.Properties.Typeface.StrikethroughPosition * element.Metrics.Properties.FontRenderingEmSize;
            path.VG();
            path.SD(element.BoundingBox.F, y, true);
            path.YG(element.BoundingBox.F + element.BoundingBox.H, y, true);
            path.WG();
            path.PD();
            element.MF(path);
        }

        /// <summary>
        /// Returns the first decoration at the requested location in the element's EB style value.
        /// It returns null when the element is null, has no style, has no EB value, or has no
        /// decoration at that location.
        /// </summary>
        private static TextDecoration FindDecoration(XMC element, TextDecorationLocation location) {
            if (element == null || element.Style == null) {
                return null;
            }
            TextDecorationCollection decorations = null;
            if (element.Style.Y<TextDecorationCollection>(XMC.EB, ref decorations)) {
                foreach (TextDecoration decoration in decorations) {
                    if (decoration.Location == location) {
                        return decoration;
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Two decorations count as equal when both pens lack a DashStyle, or when both dash arrays
        /// match element by element. A missing decoration or pen, or a DashStyle on only one side,
        /// counts as different.
        /// </summary>
        private static bool HasSameDashes(TextDecoration first, TextDecoration second) {
            if (first == null || second == null) {
                return false;
            }
            if (first.Pen == null || second.Pen == null) {
                return false;
            }
            if (first.Pen.DashStyle == null) {
                if (second.Pen.DashStyle == null) {
                    return true;
                }
            }
            if (first.Pen.DashStyle == null || second.Pen.DashStyle == null) {
                return false;
            }
            DoubleCollection firstDashes = first.Pen.DashStyle.Dashes;
            DoubleCollection secondDashes = second.Pen.DashStyle.Dashes;
            if (firstDashes == null && secondDashes == null) {
                return true;
            }
            if (firstDashes == null || secondDashes == null) {
                return false;
            }
            if (firstDashes.Count != secondDashes.Count) {
                return false;
            }
            for (int i = 0; i < firstDashes.Count; i++) {
                if (firstDashes [i] != secondDashes [i]) {
                    return false;
                }
            }
            return true;
        }
    }
}
