// Written from its callers (part 186): no file of the part holds this class. It is the Word build's run
// fonts helper: NVC.CB adds a w:rFonts element to a style (B) and NVC.R merges two styles' run fonts (C).
// It is the PowerPoint build's helper XPC over the Word build's style (NVC), setter (RSC, the font family
// property TMC.I that NVC.R and the run formatting read) and theme font look-up (ONC.GetThemeFont), so it
// follows XPC's rules, ported here member for member.
namespace A
{
    using System;

    internal static class CPC
    {
        #region Public Static Methods

        /// <summary>
        /// Add the RunFonts element.
        /// </summary>
        public static bool B(DocumentFormat.OpenXml.Wordprocessing.RunFonts runFonts, NVC styleInfo, ONC resolver)
        {
            // Starts as null so that Add takes the first non-empty name as the whole string and
            // adds no leading separator.
            string fontString = null;

            // Each of the four script slots is resolved the same way: a theme attribute wins over
            // an explicit font name, and if neither is set the slot falls back to a theme font
            // picked by the style type.
            if (runFonts.AsciiTheme != null && runFonts.AsciiTheme.HasValue)
            {
                fontString = Add(fontString, resolver.GetThemeFont(runFonts.AsciiTheme.Value));
            }
            else if (runFonts.Ascii != null && runFonts.Ascii.HasValue)
            {
                fontString = Add(fontString, runFonts.Ascii.Value);
            }
            else
            {
                // Character styles fall back to the minor theme fonts and all other style types to
                // the major ones; the same rule is repeated for every slot below.
                DocumentFormat.OpenXml.Wordprocessing.ThemeFontValues fontValue = styleInfo.OpenXmlStyleType == DocumentFormat.OpenXml.Wordprocessing.StyleValues.Character ? DocumentFormat.OpenXml.Wordprocessing.ThemeFontValues.MinorAscii : DocumentFormat.OpenXml.Wordprocessing.ThemeFontValues.MajorAscii;
                fontString = Add(fontString, resolver.GetThemeFont(fontValue));
            }

            // Slots are appended in the order ASCII, HighAnsi, ComplexScript, EastAsia, and that
            // order becomes the order of the family list handed to the converter.
            if (runFonts.HighAnsiTheme != null && runFonts.HighAnsiTheme.HasValue)
            {
                fontString = Add(fontString, resolver.GetThemeFont(runFonts.HighAnsiTheme.Value));
            }
            else if (runFonts.HighAnsi != null && runFonts.HighAnsi.HasValue)
            {
                fontString = Add(fontString, runFonts.HighAnsi.Value);
            }
            else
            {
                DocumentFormat.OpenXml.Wordprocessing.ThemeFontValues fontValue = styleInfo.OpenXmlStyleType == DocumentFormat.OpenXml.Wordprocessing.StyleValues.Character ? DocumentFormat.OpenXml.Wordprocessing.ThemeFontValues.MinorHighAnsi : DocumentFormat.OpenXml.Wordprocessing.ThemeFontValues.MajorHighAnsi;
                fontString = Add(fontString, resolver.GetThemeFont(fontValue));
            }

            if (runFonts.ComplexScriptTheme != null && runFonts.ComplexScriptTheme.HasValue)
            {
                fontString = Add(fontString, resolver.GetThemeFont(runFonts.ComplexScriptTheme.Value));
            }
            else if (runFonts.ComplexScript != null && runFonts.ComplexScript.HasValue)
            {
                fontString = Add(fontString, runFonts.ComplexScript.Value);
            }
            else
            {
                DocumentFormat.OpenXml.Wordprocessing.ThemeFontValues fontValue = styleInfo.OpenXmlStyleType == DocumentFormat.OpenXml.Wordprocessing.StyleValues.Character ? DocumentFormat.OpenXml.Wordprocessing.ThemeFontValues.MinorBidi : DocumentFormat.OpenXml.Wordprocessing.ThemeFontValues.MajorBidi;
                fontString = Add(fontString, resolver.GetThemeFont(fontValue));
            }

            if (runFonts.EastAsiaTheme != null && runFonts.EastAsiaTheme.HasValue)
            {
                fontString = Add(fontString, resolver.GetThemeFont(runFonts.EastAsiaTheme.Value));
            }
            else if (runFonts.EastAsia != null && runFonts.EastAsia.HasValue)
            {
                fontString = Add(fontString, runFonts.EastAsia.Value);
            }
            else
            {
                DocumentFormat.OpenXml.Wordprocessing.ThemeFontValues fontValue = styleInfo.OpenXmlStyleType == DocumentFormat.OpenXml.Wordprocessing.StyleValues.Character ? DocumentFormat.OpenXml.Wordprocessing.ThemeFontValues.MinorEastAsia : DocumentFormat.OpenXml.Wordprocessing.ThemeFontValues.MajorEastAsia;
                fontString = Add(fontString, resolver.GetThemeFont(fontValue));
            }

            // This stays null only when the resolver returned null or empty for all four slots;
            // then nothing is added and the method returns false.
            if (fontString != null)
            {
                try
                {
                    // The setter is added before RunFonts is recorded, so if the converter throws,
                    // styleInfo is left unchanged.
                    styleInfo.Setters.Add((System.Windows.SetterBase)RSC.F(TMC.I, new System.Windows.Media.FontFamilyConverter().ConvertFromInvariantString(fontString)));
                    styleInfo.RunFonts = runFonts;
                    return true;
                }
                catch (NotSupportedException)
                {
                }
            }

            // False means no font setter was added to styleInfo.
            return false;
        }

        /// <summary>
        /// Merge the RunFonts element.
        /// </summary>
        [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity", Justification = "Impossible to reduce the complexity, this code is easy to understand.")]
        public static bool C(NVC fromStyleInfo, NVC toStyleInfo, NVC resultStyleInfo, ONC resolver)
        {
            //
            // From and to style infos are required, but fonts are optional.
            //
            if (fromStyleInfo == null || toStyleInfo == null)
            {
                // A missing style info on either side is not an error; the caller only gets false
                // and nothing is written.
                return false;
            }

            DocumentFormat.OpenXml.Wordprocessing.RunFonts fromRunFonts = fromStyleInfo.RunFonts;
            if (fromRunFonts == null)
            {
                // Only the later style has fonts, so it is applied to the result through CB, and
                // its return value is passed back.
                if (toStyleInfo.RunFonts != null)
                {
                    return resultStyleInfo.CB(toStyleInfo.RunFonts, resolver);
                }

                // Neither style has fonts; the result is set to null and no setter is added.
                resultStyleInfo.RunFonts = toStyleInfo.RunFonts;
                return false;
            }

            DocumentFormat.OpenXml.Wordprocessing.RunFonts toRunFonts = toStyleInfo.RunFonts;
            if (toRunFonts == null)
            {
                // Only the earlier style has fonts. The reference is copied into the result, but
                // no setter is added here and the method returns false.
                resultStyleInfo.RunFonts = fromRunFonts;
                return false;
            }

            string result = null;
            // Only the attribute that wins each slot is copied into newRunFonts; a slot filled by
            // the style-type fallback stays unset there.
            DocumentFormat.OpenXml.Wordprocessing.RunFonts newRunFonts = new DocumentFormat.OpenXml.Wordprocessing.RunFonts();

            //
            // The "toRunFonts" has priority.
            //
            if (toRunFonts.AsciiTheme != null && toRunFonts.AsciiTheme.HasValue)
            {
                result = Add(result, resolver.GetThemeFont(toRunFonts.AsciiTheme.Value));
                newRunFonts.AsciiTheme = toRunFonts.AsciiTheme;
            }
            else if (toRunFonts.Ascii != null && toRunFonts.Ascii.HasValue)
            {
                result = Add(result, toRunFonts.Ascii.Value);
                newRunFonts.Ascii = toRunFonts.Ascii;
            }
            else if (fromRunFonts.AsciiTheme != null && fromRunFonts.AsciiTheme.HasValue)
            {
                result = Add(result, resolver.GetThemeFont(fromRunFonts.AsciiTheme.Value));
                newRunFonts.AsciiTheme = fromRunFonts.AsciiTheme;
            }
            else if (fromRunFonts.Ascii != null && fromRunFonts.Ascii.HasValue)
            {
                result = Add(result, fromRunFonts.Ascii.Value);
                newRunFonts.Ascii = fromRunFonts.Ascii;
            }
            else
            {
                // All four sources are empty for this slot, so the theme font is chosen from the
                // later style's type, not the earlier one's.
                DocumentFormat.OpenXml.Wordprocessing.ThemeFontValues fontValue = toStyleInfo.OpenXmlStyleType == DocumentFormat.OpenXml.Wordprocessing.StyleValues.Character ? DocumentFormat.OpenXml.Wordprocessing.ThemeFontValues.MinorAscii : DocumentFormat.OpenXml.Wordprocessing.ThemeFontValues.MajorAscii;
                result = Add(result, resolver.GetThemeFont(fontValue));
            }

            // Same priority for every slot: later theme, later name, earlier theme, earlier name,
            // then the fallback.
            if (toRunFonts.HighAnsiTheme != null && toRunFonts.HighAnsiTheme.HasValue)
            {
                result = Add(result, resolver.GetThemeFont(toRunFonts.HighAnsiTheme.Value));
                newRunFonts.HighAnsiTheme = toRunFonts.HighAnsiTheme;
            }
            else if (toRunFonts.HighAnsi != null && toRunFonts.HighAnsi.HasValue)
            {
                result = Add(result, toRunFonts.HighAnsi.Value);
                newRunFonts.HighAnsi = toRunFonts.HighAnsi;
            }
            else if (fromRunFonts.HighAnsiTheme != null && fromRunFonts.HighAnsiTheme.HasValue)
            {
                result = Add(result, resolver.GetThemeFont(fromRunFonts.HighAnsiTheme.Value));
                newRunFonts.HighAnsiTheme = fromRunFonts.HighAnsiTheme;
            }
            else if (fromRunFonts.HighAnsi != null && fromRunFonts.HighAnsi.HasValue)
            {
                result = Add(result, fromRunFonts.HighAnsi.Value);
                newRunFonts.HighAnsi = fromRunFonts.HighAnsi;
            }
            else
            {
                DocumentFormat.OpenXml.Wordprocessing.ThemeFontValues fontValue = toStyleInfo.OpenXmlStyleType == DocumentFormat.OpenXml.Wordprocessing.StyleValues.Character ? DocumentFormat.OpenXml.Wordprocessing.ThemeFontValues.MinorHighAnsi : DocumentFormat.OpenXml.Wordprocessing.ThemeFontValues.MajorHighAnsi;
                result = Add(result, resolver.GetThemeFont(fontValue));
            }

            if (toRunFonts.ComplexScriptTheme != null && toRunFonts.ComplexScriptTheme.HasValue)
            {
                result = Add(result, resolver.GetThemeFont(toRunFonts.ComplexScriptTheme.Value));
                newRunFonts.ComplexScriptTheme = toRunFonts.ComplexScriptTheme;
            }
            else if (toRunFonts.ComplexScript != null && toRunFonts.ComplexScript.HasValue)
            {
                result = Add(result, toRunFonts.ComplexScript.Value);
                newRunFonts.ComplexScript = toRunFonts.ComplexScript;
            }
            else if (fromRunFonts.ComplexScriptTheme != null && fromRunFonts.ComplexScriptTheme.HasValue)
            {
                result = Add(result, resolver.GetThemeFont(fromRunFonts.ComplexScriptTheme.Value));
                newRunFonts.ComplexScriptTheme = fromRunFonts.ComplexScriptTheme;
            }
            else if (fromRunFonts.ComplexScript != null && fromRunFonts.ComplexScript.HasValue)
            {
                result = Add(result, fromRunFonts.ComplexScript.Value);
                newRunFonts.ComplexScript = fromRunFonts.ComplexScript;
            }
            else
            {
                DocumentFormat.OpenXml.Wordprocessing.ThemeFontValues fontValue = toStyleInfo.OpenXmlStyleType == DocumentFormat.OpenXml.Wordprocessing.StyleValues.Character ? DocumentFormat.OpenXml.Wordprocessing.ThemeFontValues.MinorBidi : DocumentFormat.OpenXml.Wordprocessing.ThemeFontValues.MajorBidi;
                result = Add(result, resolver.GetThemeFont(fontValue));
            }

            if (toRunFonts.EastAsiaTheme != null && toRunFonts.EastAsiaTheme.HasValue)
            {
                result = Add(result, resolver.GetThemeFont(toRunFonts.EastAsiaTheme.Value));
                newRunFonts.EastAsiaTheme = toRunFonts.EastAsiaTheme;
            }
            else if (toRunFonts.EastAsia != null && toRunFonts.EastAsia.HasValue)
            {
                result = Add(result, toRunFonts.EastAsia.Value);
                newRunFonts.EastAsia = toRunFonts.EastAsia;
            }
            else if (fromRunFonts.EastAsiaTheme != null && fromRunFonts.EastAsiaTheme.HasValue)
            {
                result = Add(result, resolver.GetThemeFont(fromRunFonts.EastAsiaTheme.Value));
                newRunFonts.EastAsiaTheme = fromRunFonts.EastAsiaTheme;
            }
            else if (fromRunFonts.EastAsia != null && fromRunFonts.EastAsia.HasValue)
            {
                result = Add(result, fromRunFonts.EastAsia.Value);
                newRunFonts.EastAsia = fromRunFonts.EastAsia;
            }
            else
            {
                DocumentFormat.OpenXml.Wordprocessing.ThemeFontValues fontValue = toStyleInfo.OpenXmlStyleType == DocumentFormat.OpenXml.Wordprocessing.StyleValues.Character ? DocumentFormat.OpenXml.Wordprocessing.ThemeFontValues.MinorEastAsia : DocumentFormat.OpenXml.Wordprocessing.ThemeFontValues.MajorEastAsia;
                result = Add(result, resolver.GetThemeFont(fontValue));
            }

            // Null only if every source and every fallback resolved to null or empty.
            if (result == null)
            {
                return false;
            }

            try
            {
                // If the converter throws, RunFonts on the result is not replaced, so it does not
                // describe fonts that were never applied.
                resultStyleInfo.Setters.Add((System.Windows.SetterBase)RSC.F(TMC.I, new System.Windows.Media.FontFamilyConverter().ConvertFromInvariantString(result)));
                resultStyleInfo.RunFonts = newRunFonts;
            }
            catch (NotSupportedException)
            {
                return false;
            }

            return true;
        }

        #endregion

        #region Private Static Methods

        /// <summary>
        /// Append value to string.
        /// </summary>
        private static string Add(string original, string add)
        {
            // Empty or null parts are skipped, so unresolved theme fonts never leave empty entries
            // in the list.
            if (String.IsNullOrEmpty(add))
            {
                return original;
            }

            if (!String.IsNullOrEmpty(original))
            {
                // Parts are joined with the string from JZC.B(92).
                return original + JZC.B(92) + add;
            }

            return add;
        }

        #endregion
    }
}
