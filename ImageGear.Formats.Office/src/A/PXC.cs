// Written from its callers (part 186): no file of the part holds this class. It is the Word and spreadsheet
// build's copy of the conversions between style strings and WPF values: the screen units per point (B), a
// language from its name (D), a column width (E), a colour from a style string (H) and a value written into a
// style string (I). The presentation build's copy, PQC (Drarivan/PresentationsKnowledge, with readable member
// names), holds the same rules, so these members hand over to it; only the column width, which PQC has not, is
// worked out here.
namespace A
{
    using System;
    using System.Windows;
    using System.Windows.Markup;
    using System.Windows.Media;

    internal static class PXC
    {
        // The spreadsheet's maximum digit width in screen units: XOC starts a workbook with MaximumDigitWidth 7
        // and a default column width of 64, which is the spec's 9.140625-character default column at that digit
        // width.
        private const double MaximumDigitWidth = 7.0;

        /// <summary>
        /// Screen units (96 per inch) per point: 4/3, PQC's PptToImagingCoef.
        /// </summary>
        public static double B
        {
            get { return PQC.PptToImagingCoef; }
        }

        public static XmlLanguage D(string languageName)
        {
            return PQC.LanguageFromStr(languageName);
        }

        /// <summary>
        /// A column width given in characters of the maximum digit width (a sheet's defaultColWidth, a
        /// column's width) in screen units, by the Open XML spec's rule for a col width:
        /// Truncate(((256 * width + Truncate(128 / digit width)) / 256) * digit width), so 9.140625 gives 64.
        /// The caller's flag tells whether the column was custom-formatted; the rule is the same for both.
        /// </summary>
        public static double E(double width, bool customWidth)
        {
            return Math.Truncate(((256.0 * width + Math.Truncate(128.0 / MaximumDigitWidth)) / 256.0) * MaximumDigitWidth);
        }

        public static Color H(string value)
        {
            return PQC.ColorFromStr(value);
        }

        public static string I(Color color, bool isPpt)
        {
            return PQC.ColorToStr(color, isPpt);
        }

        public static string I(FontFamily fontFamily)
        {
            return PQC.FontFamilyToStr(fontFamily);
        }

        public static string I(FontStretch fontStretch)
        {
            return PQC.StretchStr(fontStretch);
        }

        public static string I(FontStyle fontStyle)
        {
            return PQC.StyleStr(fontStyle);
        }

        public static string I(FontWeight fontWeight)
        {
            return PQC.WeightStr(fontWeight);
        }

        public static string I(FlowDirection flowDirection)
        {
            return PQC.FlowDirectionStr(flowDirection);
        }

        public static string I(FontCapitals fontCapitals)
        {
            return PQC.CapitalsStr(fontCapitals);
        }
    }
}
