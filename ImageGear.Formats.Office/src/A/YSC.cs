// Written from its callers (part 186): no file of the part holds this class. It is the unit and colour
// conversion helper of the Word and DrawingML builds (XWC, AOC, VQC, YNC, SUC, TBD, HQC, BUC, CUC and the Nopi
// elements call it): the counterpart of PQC, whose readable rules it shares (the 4/3 coefficient, the language,
// colour and font strings, the HSL conversion), plus the DrawingML units the other callers need:
// - B: points to layout units, 96/72 = 4/3 (PQC.PptToImagingCoef; the same defaults in TBD give 816 by 1056 for
//   8.5 by 11 inches at 96 units per inch, and PresentationRenderingContext's default tab of 36 uses it);
// - C: EMU to layout units, 914400 EMU per inch / 96 = 9525 EMU per unit (QUC divides extents by 9525; the
//   default text insets 91440 and 45720 EMU give 9.6 and 4.8);
// - D: a DrawingML angle (60000ths of a degree) to degrees (XWC holds hue and the linear fill angle in degrees);
// - E: a DrawingML percentage (1000ths of a percent) to a fraction (XWC uses it as a gradient stop offset
//   and as HSL values on the 0..1 scale);
// - I: a twips string to a number (AOC divides it by 20 into points, as IGTableColumnAutofitWidth does);
// - K: the end points of a linear gradient at an angle, as fractions of the box;
// - N, O and XSC: a colour to HSL and back (PQC.ColorToHSL/HSLToColor), G switching between 0..255 and 0..1;
// - P, Q, R, S: a channel to linear light and back and channel scaling/offsets. The colour channels pass true
//   and alpha passes false (XWC); the gamma is the one XWC's own ApplyGamma/ApplyInverseGamma use (0.45 and
//   1/0.45).
namespace A
{
    using System;
    using System.Windows;
    using System.Windows.Markup;
    using System.Windows.Media;

    internal static class YSC
    {
        // 914400 EMU per inch over 96 layout units per inch (QUC: extents / 9525).
        private const double EmuPerUnit = 9525.0;

        // ST_Angle: 60000ths of a degree.
        private const double AngleUnitsPerDegree = 60000.0;

        // ST_Percentage: 1000ths of a percent, so 100000 is the whole.
        private const double PercentageUnitsPerWhole = 100000.0;

        // XWC.ApplyGamma raises a channel to 0.45; ApplyInverseGamma to 1/0.45.
        private const double Gamma = 0.45;

        public static double B
        {
            get { return PQC.PptToImagingCoef; }
        }

        public static double C(long emu)
        {
            return emu / EmuPerUnit;
        }

        public static double D(int angle)
        {
            return angle / AngleUnitsPerDegree;
        }

        public static double E(int percentage)
        {
            return percentage / PercentageUnitsPerWhole;
        }

        public static XmlLanguage H(string val)
        {
            return PQC.LanguageFromStr(val);
        }

        public static double I(string val)
        {
            return PQC.DoubleFromStr(val);
        }

        /// <summary>
        /// The gradient line for an angle in degrees (clockwise from the x axis, y down) across a box of the given
        /// size: it passes through the centre and runs far enough that the lines across it at its ends touch the
        /// farthest corners. The points are returned as fractions of the width and height.
        /// </summary>
        public static void K(double angle, double width, double height, out double startX, out double startY, out double endX, out double endY)
        {
            double radians = angle * Math.PI / 180.0;
            double cos = Math.Cos(radians);
            double sin = Math.Sin(radians);
            // Half the length of the line: the projection of a corner onto its direction.
            double half = (Math.Abs(width * cos) + Math.Abs(height * sin)) / 2.0;
            double dx = width > 0.0 ? half * cos / width : 0.0;
            double dy = height > 0.0 ? half * sin / height : 0.0;
            startX = 0.5 - dx;
            startY = 0.5 - dy;
            endX = 0.5 + dx;
            endY = 0.5 + dy;
        }

        /// <summary>
        /// The same over the unit box, for a brush mapped relative to the bounding box.
        /// </summary>
        public static void K(double angle, out double startX, out double startY, out double endX, out double endY)
        {
            K(angle, 1.0, 1.0, out startX, out startY, out endX, out endY);
        }

        public static Color L(string str)
        {
            return PQC.ColorFromStr(str);
        }

        public static string M(Color c, bool isPpt)
        {
            return PQC.ColorToStr(c, isPpt);
        }

        public static string M(FontFamily fontFamily)
        {
            return PQC.FontFamilyToStr(fontFamily);
        }

        public static string M(FontStretch fontStretch)
        {
            return PQC.StretchStr(fontStretch);
        }

        public static string M(FontStyle fontStyle)
        {
            return PQC.StyleStr(fontStyle);
        }

        public static string M(FontWeight fontWeight)
        {
            return PQC.WeightStr(fontWeight);
        }

        public static XSC N(Color color)
        {
            PQC.HSLColor hsl = PQC.ColorToHSL(color);
            return new XSC { D = hsl.H, E = hsl.S, F = hsl.L };
        }

        public static Color O(XSC hsl)
        {
            return PQC.HSLToColor(new PQC.HSLColor { H = hsl.D, S = hsl.E, L = hsl.F });
        }

        /// <summary>
        /// A channel (0..255) to linear light on the same 0..255 scale.
        /// </summary>
        public static double P(int channel)
        {
            return ToLinear(channel);
        }

        /// <summary>
        /// Linear light (0..255) back to a channel.
        /// </summary>
        public static double Q(double linear)
        {
            return 255.0 * Math.Pow(Clamp(linear) / 255.0, Gamma);
        }

        /// <summary>
        /// The channel scaled by factor (a modulation, or 255 times an absolute value), in linear light when
        /// linear is set; kept within 0..255.
        /// </summary>
        public static double R(double value, double factor, bool linear)
        {
            if (linear)
            {
                return Q(Clamp(ToLinear(value) * factor));
            }
            return Clamp(value * factor);
        }

        /// <summary>
        /// The channel moved by offset (a fraction of the full 255), in linear light when linear is set; kept
        /// within 0..255.
        /// </summary>
        public static double S(double value, double offset, bool linear)
        {
            if (linear)
            {
                return Q(Clamp(ToLinear(value) + offset * 255.0));
            }
            return Clamp(value + offset * 255.0);
        }

        private static double ToLinear(double channel)
        {
            return 255.0 * Math.Pow(Clamp(channel) / 255.0, 1.0 / Gamma);
        }

        private static double Clamp(double value)
        {
            return Math.Max(0.0, Math.Min(255.0, value));
        }

        /// <summary>
        /// A colour in HSL: hue (D), saturation (E) and luminance (F) on the 0..255 scale PQC.ColorToHSL gives;
        /// G(false) brings them to 0..1 (hue as a fraction of a turn) and G(true) back, like PQC.HSLColor.ChangeFormat.
        /// </summary>
        internal struct XSC
        {
            public double D { get; set; }

            public double E { get; set; }

            public double F { get; set; }

            public void G(bool to255)
            {
                if (to255)
                {
                    D *= 255;
                    E *= 255;
                    F *= 255;
                }
                else
                {
                    D /= 255;
                    E /= 255;
                    F /= 255;
                }
            }
        }
    }
}
