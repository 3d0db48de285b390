/*
 * Turns the attributes of an annotation Font node into the name, size and style flags used by ART
 * text marks.
 */
using System;
using ImageGear.Core;
using ImageGear.ART;
using ImageGear.ART.NotateXpress.Xml;

namespace App.Annotations
{
    class FontConverter
    {
        /// <summary>
        /// Returns the trimmed text value of an annotation Font node.
        /// </summary>
        internal static string GetFontName(ImageGear.ART.NotateXpress.Xml.Font font)
        {
            return font.Value.Trim();
        }


        /// <summary>
        /// Returns the absolute height of an annotation Font node.
        /// </summary>
        internal static float GetFontSize(ImageGear.ART.NotateXpress.Xml.Font font)
        {
            // int.TryParse writes 0 when parsing fails, so a missing or non-numeric Height gives
            // size 0, and a negative height such as "-13" becomes 13.
            int i = 1;
            bool b = int.TryParse(font.Height, out i);
            return (float)Math.Abs(i);
        }


        internal static ImGearARTFontStyles GetFontStyles(ImageGear.ART.NotateXpress.Xml.Font font)
        {
            ImGearARTFontStyles styles = ImGearARTFontStyles.Regular;
            // Same pattern: an unparsable Weight ends as 0, which is not bold; "700" adds Bold,
            // "600" does not.
            int weight = 400;
            bool parsed = int.TryParse(font.Weight, out weight);
            if (weight > 600)
            {
                styles |= ImGearARTFontStyles.Bold;
            }
            // Each of the three flags is added whenever its attribute differs from the same string
            // table entry, so any other value for that attribute turns the style on.
            if (font.Italic != StringTable.ReadString(2510))
            {
                styles |= ImGearARTFontStyles.Italic;
            }
            if (font.StrikeOut != StringTable.ReadString(2510))
            {
                styles |= ImGearARTFontStyles.Strikeout;
            }
            if (font.UnderLine != StringTable.ReadString(2510))
            {
                styles |= ImGearARTFontStyles.Underline;
            }
            return styles;
        }
    }
}
