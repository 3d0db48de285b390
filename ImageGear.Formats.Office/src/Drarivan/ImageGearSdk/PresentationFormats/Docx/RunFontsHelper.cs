/*
 * Resolves the fonts of a Word run-fonts element into one WPF font family list and applies it to a
 * style as a setter. For each of four script slots (ASCII, high ANSI, complex script, East Asian),
 * a name comes from a theme reference, an explicit name or a default theme font obtained through
 * the font context. The picks are joined in that slot order with ConcatName. SetRunFonts handles a
 * single element, while MergeRunFonts resolves each slot across a style and its based-on style and
 * also builds the merged element it stores on the target.
 */
using System;
using System.Windows;
using System.Windows.Documents;
using System.Windows.Media;
using DocumentFormat.OpenXml.Wordprocessing;

namespace Drarivan.ImageGearSdk.PresentationFormats.Docx
{
    /// <summary>
    /// Stateless helper; all state lives in the DocxStyle and FontContext arguments passed in.
    /// </summary>
    internal static class RunFontsHelper
    {
        #region Text

        /// <summary>
        /// Joins resolved names into a list such as "Calibri, Arial". FontFamilyConverter reads a
        /// comma-separated string as one family with fallbacks, tried in order.
        /// </summary>
        public const string FontNameSeparator = ", ";

        #endregion

        /// <summary>
        /// Returns true and stores runFonts on the style only if a non-empty name list was built
        /// and converted; otherwise the style is left untouched. fontName starts null and grows
        /// slot by slot, so the first non-empty slot leads the list.
        /// </summary>
        public static bool SetRunFonts(RunFonts runFonts, DocxStyle style, FontContext fc)
        {
            string fontName = null;

            // Each slot prefers the theme reference over the explicit name, so a run with both
            // uses the theme font.
            if (runFonts.AsciiTheme != null && runFonts.AsciiTheme.HasValue)
            {
                fontName = ConcatName(fontName, fc.GetThemeFont(runFonts.AsciiTheme.Value));
            }
            else if (runFonts.Ascii != null && runFonts.Ascii.HasValue)
            {
                fontName = ConcatName(fontName, runFonts.Ascii.Value);
            }
            else
            {
                // With neither attribute set, character styles fall back to the minor theme font
                // and every other style type to the major one. The same rule repeats for the three
                // later slots.
                ThemeFontValues theme = style.OpenXmlStyleType == StyleValues.Character ?
                    ThemeFontValues.MinorAscii :
                    ThemeFontValues.MajorAscii;
                fontName = ConcatName(fontName, fc.GetThemeFont(theme));
            }

            if (runFonts.HighAnsiTheme != null && runFonts.HighAnsiTheme.HasValue)
            {
                fontName = ConcatName(fontName, fc.GetThemeFont(runFonts.HighAnsiTheme));
            }
            else if (runFonts.HighAnsi != null && runFonts.HighAnsi.HasValue)
            {
                fontName = ConcatName(fontName, runFonts.HighAnsi.Value);
            }
            else
            {
                ThemeFontValues theme = style.OpenXmlStyleType == StyleValues.Character ?
                    ThemeFontValues.MinorHighAnsi :
                    ThemeFontValues.MajorHighAnsi;
                fontName = ConcatName(fontName, fc.GetThemeFont(theme));
            }

            if (runFonts.ComplexScriptTheme != null && runFonts.ComplexScriptTheme.HasValue)
            {
                fontName = ConcatName(fontName, fc.GetThemeFont(runFonts.ComplexScriptTheme.Value));
            }
            else if (runFonts.ComplexScript != null && runFonts.ComplexScript.HasValue)
            {
                fontName = ConcatName(fontName, runFonts.ComplexScript.Value);
            }
            else
            {
                ThemeFontValues theme = style.OpenXmlStyleType == StyleValues.Character ?
                    ThemeFontValues.MinorBidi :
                    ThemeFontValues.MajorBidi;
                fontName = ConcatName(fontName, fc.GetThemeFont(theme));
            }

            if (runFonts.EastAsiaTheme != null && runFonts.EastAsiaTheme.HasValue)
            {
                fontName = ConcatName(fontName, fc.GetThemeFont(runFonts.EastAsiaTheme.Value));
            }
            else if (runFonts.EastAsia != null && runFonts.EastAsia.HasValue)
            {
                fontName = ConcatName(fontName, runFonts.EastAsia.Value);
            }
            else
            {
                ThemeFontValues theme = style.OpenXmlStyleType == StyleValues.Character ?
                    ThemeFontValues.MinorEastAsia :
                    ThemeFontValues.MajorEastAsia;
                fontName = ConcatName(fontName, fc.GetThemeFont(theme));
            }

            // fontName stays null only when every lookup gave null or empty text, because
            // ConcatName drops those.
            if (fontName != null)
            {
                try
                {
                    // Conversion runs before Add, so if it throws NotSupportedException no setter
                    // is added, RunFonts keeps its old value, and the method returns false.
                    style.Setters.Add(new Setter(TextElement.FontFamilyProperty, new FontFamilyConverter().ConvertFromInvariantString(fontName)));
                    style.RunFonts = runFonts;
                    return true;
                }
                catch (NotSupportedException)
                {
                }
            }

            return false;
        }

        /// <summary>
        /// Unlike SetRunFonts, each slot looks first at the based-on style's fonts and only then at
        /// the source style's, taking a theme reference before a name within each. For example, if
        /// the based-on fonts have no ASCII attributes and the source has Ascii "Arial", the ASCII
        /// slot resolves to "Arial" and that attribute is copied into the new element.
        /// </summary>
        [System.Diagnostics.CodeAnalysis.SuppressMessage(
            "Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity",
            Justification = "Impossible to reduce the complexity, this code is easy to understand.")]
        public static bool MergeRunFonts(
            DocxStyle sourceStyleProperties,
            DocxStyle basedOnStyleProperties,
            DocxStyle target,
            FontContext fc)
        {
            // A missing style on either side yields false with the target unchanged.
            if (sourceStyleProperties == null || basedOnStyleProperties == null)
            {
                return false;
            }

            RunFonts sourceFonts = sourceStyleProperties.RunFonts;
            // Without source fonts, the based-on fonts are applied whole through the target and
            // its result is returned. If those are missing too, target.RunFonts is set to null and
            // false is returned with no setter added.
            if (sourceFonts == null)
            {
                if (basedOnStyleProperties.RunFonts != null)
                {
                    return target.ApplyRunFonts(basedOnStyleProperties.RunFonts, fc);
                }

                target.RunFonts = basedOnStyleProperties.RunFonts;
                return false;
            }

            RunFonts basedOnFonts = basedOnStyleProperties.RunFonts;
            // When only the source has fonts, they are stored on the target as is, but no setter
            // is added and the result is false.
            if (basedOnFonts == null)
            {
                target.RunFonts = sourceFonts;
                return false;
            }

            string fontName = null;
            // Fresh element that receives only the attributes actually chosen, so neither input
            // element is modified.
            RunFonts targetRunFonts = new RunFonts();

            // Each block takes at most one branch, so every slot contributes at most one name. The
            // order of the blocks fixes the order of names in the list.
            if (basedOnFonts.AsciiTheme != null && basedOnFonts.AsciiTheme.HasValue)
            {
                fontName = ConcatName(fontName, fc.GetThemeFont(basedOnFonts.AsciiTheme.Value));
                targetRunFonts.AsciiTheme = basedOnFonts.AsciiTheme;
            }
            else if (basedOnFonts.Ascii != null && basedOnFonts.Ascii.HasValue)
            {
                fontName = ConcatName(fontName, basedOnFonts.Ascii.Value);
                targetRunFonts.Ascii = basedOnFonts.Ascii;
            }
            else if (sourceFonts.AsciiTheme != null && sourceFonts.AsciiTheme.HasValue)
            {
                fontName = ConcatName(fontName, fc.GetThemeFont(sourceFonts.AsciiTheme.Value));
                targetRunFonts.AsciiTheme = sourceFonts.AsciiTheme;
            }
            else if (sourceFonts.Ascii != null && sourceFonts.Ascii.HasValue)
            {
                fontName = ConcatName(fontName, sourceFonts.Ascii.Value);
                targetRunFonts.Ascii = sourceFonts.Ascii;
            }
            else
            {
                // The default theme fallback follows the based-on style's type, not the target's.
                // It is also not recorded in targetRunFonts, so the stored element leaves this
                // slot unset.
                ThemeFontValues theme = basedOnStyleProperties.OpenXmlStyleType == StyleValues.Character ?
                    ThemeFontValues.MinorAscii :
                    ThemeFontValues.MajorAscii;
                fontName = ConcatName(fontName, fc.GetThemeFont(theme));
            }

            if (basedOnFonts.HighAnsiTheme != null && basedOnFonts.HighAnsiTheme.HasValue)
            {
                fontName = ConcatName(fontName, fc.GetThemeFont(basedOnFonts.HighAnsiTheme.Value));
                targetRunFonts.HighAnsiTheme = basedOnFonts.HighAnsiTheme;
            }
            else if (basedOnFonts.HighAnsi != null && basedOnFonts.HighAnsi.HasValue)
            {
                fontName = ConcatName(fontName, basedOnFonts.HighAnsi.Value);
                targetRunFonts.HighAnsi = basedOnFonts.HighAnsi;
            }
            else if (sourceFonts.HighAnsiTheme != null && sourceFonts.HighAnsiTheme.HasValue)
            {
                fontName = ConcatName(fontName, fc.GetThemeFont(sourceFonts.HighAnsiTheme.Value));
                targetRunFonts.HighAnsiTheme = sourceFonts.HighAnsiTheme;
            }
            else if (sourceFonts.HighAnsi != null && sourceFonts.HighAnsi.HasValue)
            {
                fontName = ConcatName(fontName, sourceFonts.HighAnsi.Value);
                targetRunFonts.HighAnsi = sourceFonts.HighAnsi;
            }
            else
            {
                ThemeFontValues theme = basedOnStyleProperties.OpenXmlStyleType == StyleValues.Character ?
                    ThemeFontValues.MinorHighAnsi :
                    ThemeFontValues.MajorHighAnsi;
                fontName = ConcatName(fontName, fc.GetThemeFont(theme));
            }

            if (basedOnFonts.ComplexScriptTheme != null && basedOnFonts.ComplexScriptTheme.HasValue)
            {
                fontName = ConcatName(fontName, fc.GetThemeFont(basedOnFonts.ComplexScriptTheme.Value));
                targetRunFonts.ComplexScriptTheme = basedOnFonts.ComplexScriptTheme;
            }
            else if (basedOnFonts.ComplexScript != null && basedOnFonts.ComplexScript.HasValue)
            {
                fontName = ConcatName(fontName, basedOnFonts.ComplexScript.Value);
                targetRunFonts.ComplexScript = basedOnFonts.ComplexScript;
            }
            else if (sourceFonts.ComplexScriptTheme != null && sourceFonts.ComplexScriptTheme.HasValue)
            {
                fontName = ConcatName(fontName, fc.GetThemeFont(sourceFonts.ComplexScriptTheme.Value));
                targetRunFonts.ComplexScriptTheme = sourceFonts.ComplexScriptTheme;
            }
            else if (sourceFonts.ComplexScript != null && sourceFonts.ComplexScript.HasValue)
            {
                fontName = ConcatName(fontName, sourceFonts.ComplexScript.Value);
                targetRunFonts.ComplexScript = sourceFonts.ComplexScript;
            }
            else
            {
                ThemeFontValues theme = basedOnStyleProperties.OpenXmlStyleType == StyleValues.Character ?
                    ThemeFontValues.MinorBidi :
                    ThemeFontValues.MajorBidi;
                fontName = ConcatName(fontName, fc.GetThemeFont(theme));
            }

            if (basedOnFonts.EastAsiaTheme != null && basedOnFonts.EastAsiaTheme.HasValue)
            {
                fontName = ConcatName(fontName, fc.GetThemeFont(basedOnFonts.EastAsiaTheme.Value));
                targetRunFonts.EastAsiaTheme = basedOnFonts.EastAsiaTheme;
            }
            else if (basedOnFonts.EastAsia != null && basedOnFonts.EastAsia.HasValue)
            {
                fontName = ConcatName(fontName, basedOnFonts.EastAsia.Value);
                targetRunFonts.EastAsia = basedOnFonts.EastAsia;
            }
            else if (sourceFonts.EastAsiaTheme != null && sourceFonts.EastAsiaTheme.HasValue)
            {
                fontName = ConcatName(fontName, fc.GetThemeFont(sourceFonts.EastAsiaTheme.Value));
                targetRunFonts.EastAsiaTheme = sourceFonts.EastAsiaTheme;
            }
            else if (sourceFonts.EastAsia != null && sourceFonts.EastAsia.HasValue)
            {
                fontName = ConcatName(fontName, sourceFonts.EastAsia.Value);
                targetRunFonts.EastAsia = sourceFonts.EastAsia;
            }
            else
            {
                ThemeFontValues theme = basedOnStyleProperties.OpenXmlStyleType == StyleValues.Character ?
                    ThemeFontValues.MinorEastAsia :
                    ThemeFontValues.MajorEastAsia;
                fontName = ConcatName(fontName, fc.GetThemeFont(theme));
            }

            // Null only when all four slots resolved to null or empty names.
            if (fontName == null)
            {
                return false;
            }

            try
            {
                // As in SetRunFonts, a conversion failure leaves the target's setters and RunFonts
                // as they were.
                target.Setters.Add(new Setter(TextElement.FontFamilyProperty, new FontFamilyConverter().ConvertFromInvariantString(fontName)));
                target.RunFonts = targetRunFonts;
            }
            catch (NotSupportedException)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Appends with the separator, skipping null or empty additions: (null, "Calibri") gives
        /// "Calibri", ("Calibri", "Arial") gives "Calibri, Arial", and ("Calibri", "") gives
        /// "Calibri". Repeats are kept, so "Calibri" in two slots yields "Calibri, Calibri".
        /// </summary>
        private static string ConcatName(string original, string toAppend)
        {
            if (String.IsNullOrEmpty(toAppend))
            {
                return original;
            }

            // A null or empty start returns the addition alone, which avoids a leading separator.
            if (!String.IsNullOrEmpty(original))
            {
                return original + FontNameSeparator + toAppend;
            }

            return toAppend;
        }
    }
}
