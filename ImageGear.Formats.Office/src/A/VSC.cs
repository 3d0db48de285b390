/*
 * Produces list numbering labels for paragraphs. levelCounters keeps one running count per list
 * level, and previousLevel keeps the level of the last numbered paragraph. Successive D calls for
 * one list must therefore share an instance, and C resets both before a new list. D advances the
 * counter for the paragraph's level, and FormatLevelText turns the level's text pattern into the
 * label passed to JWC.M.
 */
namespace A
{
    using DocumentFormat.OpenXml;
    using DocumentFormat.OpenXml.Wordprocessing;
    using System;
    using System.Collections.Generic;
    using System.Diagnostics.CodeAnalysis;
    using System.Globalization;
    using System.Windows;

    internal class VSC
    {
        private List<int> levelCounters = new List<int>();

        private int previousLevel = -1;

        public VSC()
        {
        }

        public void C()
        {
            levelCounters.Clear();
            previousLevel = -1;
        }

        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity", Justification="Impossible to reduce the complexity, this code is easy to understand.")]
        public void D(NNC paragraph, NVC properties, ONC context)
        {
            // A paragraph with no inlines, no base Level, no JWC numbering value, numbering style
            // IWC.A or no level text gets no label and leaves the counters unchanged.
            if (paragraph.Inlines.Count == 0)
            {
                return;
            }
            Level baseLevel = properties.NumberingStyle.F as Level;
            if (baseLevel == null)
            {
                return;
            }
            JWC numbering = null;
            if (!properties.Y<JWC>(KWC.B, ref numbering) || numbering.Style == IWC.A)
            {
                return;
            }
            Level level = properties.NumberingStyle.G as Level;
            LevelText levelText = (level != null && level.LevelText != null) ? level.LevelText : baseLevel.LevelText;
            if (levelText == null || levelText.Val == null || !levelText.Val.HasValue)
            {
                return;
            }
            int startValue = 0;
            if (baseLevel.StartNumberingValue != null && baseLevel.StartNumberingValue.Val != null && baseLevel.StartNumberingValue.Val.HasValue)
            {
                // Counters hold the last number used, so they start one below the start value: a
                // start of 1 gives 0, and the first increment yields 1.
                startValue = baseLevel.StartNumberingValue.Val.Value - 1;
            }
            while (properties.NumberingStyle.CurrentLevelIndex >= levelCounters.Count)
            {
                levelCounters.Add(startValue);
            }
            // Moving back to a shallower level resets every deeper counter. For example, counters
            // [1,2] followed by a level-0 paragraph become [2, startValue]. Moving deeper keeps
            // the earlier values.
            if (properties.NumberingStyle.CurrentLevelIndex < previousLevel)
            {
                for (int i = properties.NumberingStyle.CurrentLevelIndex + 1; i < levelCounters.Count; i++)
                {
                    levelCounters[i] = startValue;
                }
            }
            levelCounters[properties.NumberingStyle.CurrentLevelIndex]++;
            string text = FormatLevelText(levelText, numbering.Style);
            if (text.Length == 0)
            {
                // An empty label undoes the increment, so the paragraph doesn't use up a number,
                // and previousLevel stays as it was.
                levelCounters[properties.NumberingStyle.CurrentLevelIndex]--;
                return;
            }
            numbering.M(paragraph, text, context);
            previousLevel = properties.NumberingStyle.CurrentLevelIndex;
        }

        /// <summary>
        /// The pattern is cut at every '%', and each piece runs to the next '%' or to the end. Text
        /// before the first '%' is dropped. A piece whose JWC.K index falls outside levelCounters
        /// adds nothing.
        /// </summary>
        private string FormatLevelText(LevelText levelText, IWC style)
        {
            string pattern = levelText.Val.Value;
            string result = string.Empty;
            string text = string.Empty;
            int nextPercent = 0;
            int percent = pattern.IndexOf('%', nextPercent);
            while (percent != -1)
            {
                nextPercent = pattern.IndexOf('%', percent + 1);
                int startIndex = percent + 1;
                text = pattern.Substring(startIndex, (nextPercent == -1) ? (pattern.Length - percent - 1) : (nextPercent - percent - 1));
                int levelIndex = JWC.K(text, 0);
                if (levelIndex >= 0 && levelIndex < levelCounters.Count)
                {
                    text = text.Replace(Convert.ToString(levelIndex + 1, CultureInfo.InvariantCulture), JZC.B(15885));
                    int i = levelCounters[levelIndex];
                    // The piece, with its level digit replaced, becomes a format string filled
                    // with the level's counter in the given style; a counter of zero or less is
                    // shown as 1.
                    result += string.Format(CultureInfo.InvariantCulture, text, new object[] { JWC.J((i > 0) ? i : 1, style) });
                }
                percent = pattern.IndexOf('%', percent + 1);
            }
            return result;
        }
    }
}
