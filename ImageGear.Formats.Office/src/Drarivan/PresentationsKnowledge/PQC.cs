/*
 * Static helpers that convert between style text and WPF values, all sharing the 4/3 scale from
 * points to layout units. Readers turn text into numbers, languages and colors, with their own
 * rules for empty or invalid input. Writers turn colors, font families, stretches, styles,
 * weights, capitals and flow direction into text, using fixed constants and a shared fallback for
 * values they do not list. ColorToHSL and HSLToColor convert between RGB and an HSL form on a 0 to
 * 255 scale. Small numeric helpers round to a step and clamp.
 */
using System;
using System.Windows;
using System.Windows.Media;
using System.Windows.Markup;
using System.Globalization;

namespace Drarivan.PresentationsKnowledge
{
    internal static  class PQC
    {
        #region Static Properties

        /// <summary>
        /// The single scale from points to layout units. ParseString in NQC, PointStrToDouble, B
        /// and TWIP all use it.
        /// </summary>
        public static double PptToImagingCoef
        {
            get { return m_pptToImagingCoef; }
        }
        #endregion Static Properties

        #region Static Methods

        /// <summary>
        /// Parses in the invariant culture, halves the number and then scales it by 4/3, so "24"
        /// gives 12 and then 16. Non-numeric text throws FormatException.
        /// </summary>
        public static double PointStrToDouble(string val)
        {
            double tempDub = Convert.ToDouble(val, CultureInfo.InvariantCulture) / 2.0;
            return tempDub * PptToImagingCoef;
        }

        /// <summary>
        /// Returns null for a language tag that the converter rejects with ArgumentException or
        /// NotSupportedException; any other exception propagates.
        /// </summary>
        public static XmlLanguage LanguageFromStr(string val)
        {
            try
            {
                return new XmlLanguageConverter().ConvertFromInvariantString(val) as XmlLanguage;
            }
            catch (ArgumentException)
            {
                return null;  // Invalid languageName
            }
            catch (NotSupportedException)
            {
                return null;  // Invalid languageName
            }
        }

        /// <summary>
        /// Unlike the NQC parsers, this and IntFromStr throw FormatException for non-numeric text
        /// instead of returning a default.
        /// </summary>
        public static double DoubleFromStr(string val)
        {
            return Convert.ToDouble(val, CultureInfo.InvariantCulture);
        }

        public static int IntFromStr(string val)
        {
            return Convert.ToInt32(val, CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Null or empty text gives opaque black. One constant, compared ignoring case, gives fully
        /// transparent black. Text starting with the prefix goes to ColorConverter. Anything else
        /// is read as hexadecimal RGB with alpha 255.
        /// </summary>
        public static Color ColorFromStr(string str)
        {
            if (string.IsNullOrEmpty(str))
            {
                return new Color() { A = 0xFF, R = 0x00, G = 0x00, B = 0x00 };
            }

            if (string.Compare(str, JZC.B(50), StringComparison.OrdinalIgnoreCase) == 0)
            {
                return new Color() { A = 0x00, R = 0x00, G = 0x00, B = 0x00 };
            }

            if (str.StartsWith(JZC.B(11128), StringComparison.Ordinal))
            {
                Color c = (Color)ColorConverter.ConvertFromString(str);
                return c;
            }
            else
            {
                // Non-hex text throws FormatException. Only the low 24 bits are used, so "FF8000"
                // gives R 255, G 128, B 0, and any higher byte is ignored.
                uint c = Convert.ToUInt32(str, 16);
                return new Color() { A = 0xFF, R = (byte)((c >> 16) & 0xFF), G = (byte)((c >> 8) & 0xFF), B = (byte)(c & 0xFF) };
            }
        }

        /// <summary>
        /// With isPpt, the color goes through a plain TypeConverter, which falls back to Color's
        /// own ToString and so keeps alpha. Otherwise only R, G and B are written after the prefix,
        /// each with one format constant, so alpha is lost.
        /// </summary>
        public static string ColorToStr(Color c, bool isPpt)
        {
            if (isPpt)
            {
                System.ComponentModel.TypeConverter cc = new System.ComponentModel.TypeConverter();
                return cc.ConvertToString(c);
            }
            else
            {
                string res = JZC.B(11128) + c.R.ToString(JZC.B(11154), CultureInfo.InvariantCulture) + c.G.ToString(JZC.B(11154), CultureInfo.InvariantCulture) + c.B.ToString(JZC.B(11154), CultureInfo.InvariantCulture);
                return res;
            }
        }

        /// <summary>
        /// Splits the family source on one separator constant, drops empty pieces and quotes each
        /// name, joining the names with commas and no spaces, so two names give 'A','B'. An empty
        /// source gives an empty string.
        /// </summary>
        public static string FontFamilyToStr(FontFamily fontFamily)
        {
            string ret = string.Empty;
            string[] split = fontFamily.Source.Split(new string[] { JZC.B(92) }, StringSplitOptions.RemoveEmptyEntries);

            if (split == null || split.Length == 0)
            {
                return ret;
            }
            for (int i = 0; i < split.Length; i++)
            {
                ret = String.Concat(ret, '\'', split[i], '\'');  // Ex: 'Times New Roman'
                if (i < split.Length - 1)
                {
                    ret = String.Concat(ret, ',');
                }
            }
            return ret;
        }

        /// <summary>
        /// Maps each named stretch to its text. Any other stretch value gets the fallback constant
        /// that StyleStr, WeightStr and FlowDirectionStr also use.
        /// </summary>
        public static string StretchStr(FontStretch fontStrench)
        {
            if (fontStrench == FontStretches.Normal)
                return JZC.B(11159);
            if (fontStrench == FontStretches.Condensed)
                return JZC.B(11172);
            if (fontStrench == FontStretches.Expanded)
                return JZC.B(11191);
            if (fontStrench == FontStretches.ExtraCondensed)
                return JZC.B(11208);
            if (fontStrench == FontStretches.ExtraExpanded)
                return JZC.B(11239);
            if (fontStrench == FontStretches.Medium)
                return JZC.B(11268);
            if (fontStrench == FontStretches.SemiCondensed)
                return JZC.B(11279);
            if (fontStrench == FontStretches.SemiExpanded)
                return JZC.B(11308);
            if (fontStrench == FontStretches.UltraCondensed)
                return JZC.B(11335);
            if (fontStrench == FontStretches.UltraExpanded)
                return JZC.B(11366);
            return JZC.B(11395);
        }

        public static string StyleStr(FontStyle fontStyle)
        {
            if (fontStyle == FontStyles.Normal)
                return JZC.B(11159);
            if (fontStyle == FontStyles.Italic)
                return JZC.B(11410);
            if (fontStyle == FontStyles.Oblique)
                return JZC.B(11423);
            return JZC.B(11395);
        }

        /// <summary>
        /// Each pair tested together names a single WPF weight value, for example ExtraBold and
        /// UltraBold are both 800, so a pair is one value and not a range. A weight between the
        /// named values, such as 450, gets the fallback.
        /// </summary>
        public static string WeightStr(FontWeight fontWeight)
        {
            if (fontWeight == FontWeights.Normal || fontWeight == FontWeights.Regular)
                return JZC.B(11159);
            if (fontWeight == FontWeights.Bold)
                return JZC.B(11438);
            if (fontWeight == FontWeights.ExtraBlack || fontWeight == FontWeights.UltraBlack)
                return JZC.B(11447);
            if (fontWeight == FontWeights.Black || fontWeight == FontWeights.Heavy)
                return JZC.B(11454);
            if (fontWeight == FontWeights.ExtraBold || fontWeight == FontWeights.UltraBold)
                return JZC.B(11461);
            if (fontWeight == FontWeights.SemiBold || fontWeight == FontWeights.DemiBold)
                return JZC.B(11468);
            if (fontWeight == FontWeights.Medium)
                return JZC.B(11475);
            if (fontWeight == FontWeights.Light)
                return JZC.B(11482);
            if (fontWeight == FontWeights.ExtraLight || fontWeight == FontWeights.UltraLight)
                return JZC.B(11489);
            if (fontWeight == FontWeights.Thin)
                return JZC.B(11496);
            return JZC.B(11395);
        }

        /// <summary>
        /// Only SmallCaps has its own text; every other capitals value, AllSmallCaps included, gets
        /// the normal text.
        /// </summary>
        public static string CapitalsStr(FontCapitals fontCapitals)
        {
            FontCapitals fc = fontCapitals;
            if (fc == FontCapitals.SmallCaps)
            {
                return JZC.B(11503);
            }
            return JZC.B(11159);
        }

        public static string FlowDirectionStr(FlowDirection val)
        {
            FlowDirection fd = val;
            switch (fd)
            {
                case FlowDirection.LeftToRight:
                    return JZC.B(11524);
                case FlowDirection.RightToLeft:
                    return JZC.B(11531);
                default:
                    return JZC.B(11395);
            }
        }
        /// <summary>
        /// Returns H, S and L each on a clamped 0 to 255 scale, with the hue in degrees divided by
        /// 360 before scaling. For example, pure green (0, 255, 0) gives H 85 (120 / 360 * 255) and
        /// S 255.
        /// </summary>
        public static HSLColor ColorToHSL(Color color)
        {
            double r = (double)color.R / 256;
            double g = (double)color.G / 256;
            double b = (double)color.B / 256;
            double max = Math.Max(r, Math.Max(g, b));
            double min = Math.Min(r, Math.Min(g, b));

            double h, s, l = (max + min) / 2;
            // Equal max and min means a gray, so hue and saturation are 0.
            if (max == min)
            {
                h = s = 0; // achromatic
            }
            else
            {
                double d = max - min;
                s = (l <= 0.5) ? d / (max + min) : d / (2 - max - min);
                // The hue sector follows the largest channel: red near 0, green near 2, blue near
                // 4. Each unit becomes 60 degrees after the multiplication below.
                if (r == max) h = (g - b) / d;
                else if (g == max) h = 2 + (b - r) / d;
                else h = 4 + (r - g) / d;
                h *= 60;
                if (h < 0) h += 360;
            }

            // convert from degree and percents
            h /= 360;
            return new HSLColor() { H = Math.Max(0, Math.Min(h * 255, 255)), S = Math.Max(0, Math.Min(s * 255, 255)), L = Math.Max(0, Math.Min(l * 255, 255)) };
        }

        /// <summary>
        /// Reverses ColorToHSL's scaling: H goes back to degrees, and S and L go to the 0 to 1
        /// range. The channels are then clamped and truncated to bytes, with alpha 255.
        /// </summary>
        public static Color HSLToColor(PQC.HSLColor hslcolor)
        {
            double H = hslcolor.H / 255 * 360, S = hslcolor.S / 255, L = hslcolor.L / 255;

            double R, G, B;

            if (S == 0)
            {
                R = G = B = L;   // achromatic
            }
            else
            {
                // temp2 is the top of the channel range and temp1 the bottom. Hue2RGB interpolates
                // between them, with the red and blue hues shifted by 120 degrees either side of
                // H.
                double temp2 = L <= 0.5 ? L * (1.0 + S) : L + S - L * S;
                double temp1 = 2.0 * L - temp2;
                R = Hue2RGB(temp1, temp2, H + 120.0);
                G = Hue2RGB(temp1, temp2, H);
                B = Hue2RGB(temp1, temp2, H - 120.0);
            }
            return new Color() { A = 255, R = (byte)Math.Max(0, Math.Min(R * 255, 255)), G = (byte)Math.Max(0, Math.Min(G * 255, 255)), B = (byte)Math.Max(0, Math.Min(B * 255, 255)) };
        }

        /// <summary>
        /// Rounds x to a multiple of step, down or up: x 7 with step 5 gives 5 down and 10 up. A
        /// step of 0 returns x unchanged instead of dividing by zero.
        /// </summary>
        public static double GetClosestStep(double x, double step, bool up)
        {
            if (step == 0)
                return x;
            if (!up)
                return Math.Floor(x / step) * step;
            else
                return Math.Ceiling(x / step) * step;
        }

        /// <summary>
        /// Clamps x into Min..Max. If Min is above Max, values below Min return Min because that
        /// test comes first.
        /// </summary>
        public static double MinMaxVal(double Min, double x, double Max)
        {
            if (x < Min)
                return Min;
            else if (x > Max)
                return Max;
            return x;
        }

        /// <summary>
        /// temp3 is a hue in degrees. One correction of 360 is enough for inputs within a turn
        /// outside 0 to 360, such as H ± 120 with H in that range. The result rises from temp1 to
        /// temp2 over 0 to 60, stays at temp2 up to 180, falls back over 180 to 240 and stays at
        /// temp1 after that.
        /// </summary>
        static private double Hue2RGB(double temp1, double temp2, double temp3)
        {
            // "normalize" the Hue to be between 0-360 degrees
            if (360 <= temp3)
                temp3 -= 360;
            else if (0 > temp3)
                temp3 += 360;

            if ((temp3) < 60)
                return temp1 + (temp2 - temp1) * temp3 / 60;
            else if ((temp3) < 180)
                return temp2;
            else if ((temp3) < 240)
                return temp1 + (temp2 - temp1) * (240 - temp3) / 60;
            else
                return temp1;
        }
        #endregion Static Methods

        #region Compiled names
        // The compiled files (ROC, ONC, ZRC, SMC, TMC, UMC, QUC, NNC...) call these members by their compiled names;
        // each one is the readable member above under that name (B is the coefficient, C..G the string readers in
        // the order above, H the string writers, L the clamp). Written from those callers.

        public static double B
        {
            get { return PptToImagingCoef; }
        }

        /// <summary>
        /// Points to layout units. ONC reads the page size and margins in twips, divides by 20 (points) and
        /// multiplies by this; it is the same 96/72 = 4/3 as PptToImagingCoef: a Letter page of 12240 twips gives
        /// 612 points, and 612 * 4/3 = 816, the default page width in units (8.5 inches at 96 units per inch).
        /// </summary>
        public static double TWIP
        {
            get { return PptToImagingCoef; }
        }

        public static double C(string val) { return PointStrToDouble(val); }

        public static XmlLanguage D(string val) { return LanguageFromStr(val); }

        public static double E(string val) { return DoubleFromStr(val); }

        public static int F(string val) { return IntFromStr(val); }

        public static Color G(string str) { return ColorFromStr(str); }

        public static string H(Color c, bool isPpt) { return ColorToStr(c, isPpt); }

        public static string H(FontFamily fontFamily) { return FontFamilyToStr(fontFamily); }

        public static string H(FontStretch fontStrench) { return StretchStr(fontStrench); }

        public static string H(FontStyle fontStyle) { return StyleStr(fontStyle); }

        public static string H(FontWeight fontWeight) { return WeightStr(fontWeight); }

        public static string H(FontCapitals fontCapitals) { return CapitalsStr(fontCapitals); }

        public static string H(FlowDirection val) { return FlowDirectionStr(val); }

        public static double L(double Min, double x, double Max) { return MinMaxVal(Min, x, Max); }

        #endregion Compiled names

        #region Static Fields

        private static double m_pptToImagingCoef = 4.0 / 3;

        #endregion Static Fields

        /// <summary>
        /// Because HSLColor is a struct, calling ChangeFormat on a copy, such as a value returned
        /// from a method, changes only that copy.
        /// </summary>
        internal struct HSLColor
        {
            #region Properties

            public double H
            {
                get { return m_H; }
                set { m_H = value; }
            }

            public double L
            {
                get { return m_L; }
                set { m_L = value; }
            }

            public double S
            {
                get { return m_S; }
                set { m_S = value; }
            }

            #endregion Properties

            /// <summary>
            /// Multiplies or divides all three components by 255, moving between the 0 to 255 scale
            /// of ColorToHSL and HSLToColor and a 0 to 1 scale. Calling it twice in the same
            /// direction scales twice.
            /// </summary>
            public void ChangeFormat(bool to255)
            {
                if (to255)
                {
                    m_H *= 255;
                    m_S *= 255;
                    m_L *= 255;
                }
                else
                {
                    m_H /= 255;
                    m_S /= 255;
                    m_L /= 255;
                }
            }

            #region Fields
            private double m_H;
            private double m_S;
            private double m_L;

            #endregion Fields
        };
    }
}
