// Written from its callers (part 186): no file of the part holds this class. It is the Word build's run
// colours: a style's text colour (A from w:color, through NVC.EB), an underline's colour (A from w:u's colour
// attributes, VMC), a shading (B from w:shd, NVC.FB) and a highlight (C from w:highlight, NVC.GB). A colour
// is given as RRGGBB hex or as a theme colour, which is looked up in the document's theme through the
// settings' colour scheme mapping (ONC.GetColorMapping) and darkened by its shade and lightened by its tint
// as SpreadsheetColors.ToColor does for a hex colour with those two values. The text colour goes to the
// style's foreground (TMC.N), a shading or highlight to its background brush (TMC.H, the property that RVC
// sets for a grey field background). NXC is the PowerPoint build's copy over the Nopi model.
namespace A
{
    using System;
    using System.Globalization;
    using System.Windows.Media;
    using DocumentFormat.OpenXml;
    using DocumentFormat.OpenXml.Packaging;
    using Drawing = DocumentFormat.OpenXml.Drawing;
    using W = DocumentFormat.OpenXml.Wordprocessing;

    internal static class DPC
    {
        /// <summary>
        /// Adds the text colour to the style and returns its brush; an automatic colour (no value, or a
        /// value that is not RRGGBB hex such as auto) adds nothing and gives null.
        /// </summary>
        public static Brush A(W.Color color, NVC style, ONC context)
        {
            if (color == null)
            {
                return null;
            }
            Color? value = DPC.D(color.Val, color.ThemeColor, color.ThemeShade, color.ThemeTint, context);
            if (!value.HasValue)
            {
                return null;
            }
            Brush brush = new SolidColorBrush(value.Value);
            style.Setters.Add(RSC.F(TMC.N, brush));
            return brush;
        }

        /// <summary>
        /// An underline's brush. An automatic colour takes the text's brush; with no text brush the text is
        /// drawn in TMC.N's default, black.
        /// </summary>
        public static Brush A(StringValue color, EnumValue<W.ThemeColorValues> themeColor, StringValue themeShade, StringValue themeTint, SolidColorBrush defaultBrush, ONC context)
        {
            Color? value = DPC.D(color, themeColor, themeShade, themeTint, context);
            if (value.HasValue)
            {
                return new SolidColorBrush(value.Value);
            }
            return defaultBrush ?? Brushes.Black;
        }

        /// <summary>
        /// Adds a shading's brush as the background of TElement. As for a spreadsheet's pattern fill
        /// (SpreadsheetColors.AddFillSetter), a clear pattern shows the fill colour and a solid one the
        /// pattern colour; other patterns and automatic colours add nothing.
        /// </summary>
        public static void B<TElement>(W.Shading shading, NVC style, ONC context)
            where TElement : TMC
        {
            Color? value = DPC.E(shading, context);
            if (value.HasValue)
            {
                style.Setters.Add(RSC.F<TElement>(TMC.H, new SolidColorBrush(value.Value)));
            }
        }

        /// <summary>
        /// Adds a highlight's colour as the background of TElement; none adds nothing.
        /// </summary>
        public static void C<TElement>(W.Highlight highlight, NVC style)
            where TElement : TMC
        {
            Color? value = DPC.F(highlight);
            if (value.HasValue)
            {
                style.Setters.Add(RSC.F<TElement>(TMC.H, new SolidColorBrush(value.Value)));
            }
        }

        // The colour that w:color, w:u or w:shd give: a theme colour first, then an RRGGBB value; null for
        // an automatic colour.
        internal static Color? D(StringValue color, EnumValue<W.ThemeColorValues> themeColor, StringValue themeShade, StringValue themeTint, ONC context)
        {
            if (themeColor != null && themeColor.HasValue && context != null)
            {
                HexBinaryValue theme = DPC.G(context.GetColorMapping(themeColor.Value), context);
                if (theme != null)
                {
                    return SpreadsheetColors.ToColor(theme, themeShade, themeTint);
                }
            }
            return DPC.H(color);
        }

        // The shading's colour: the fill for a clear pattern, the pattern colour for a solid one.
        internal static Color? E(W.Shading shading, ONC context)
        {
            if (shading == null || shading.Val == null || !shading.Val.HasValue)
            {
                return null;
            }
            switch (shading.Val.Value)
            {
                case W.ShadingPatternValues.Clear:
                    return DPC.D(shading.Fill, shading.ThemeFill, shading.ThemeFillShade, shading.ThemeFillTint, context);
                case W.ShadingPatternValues.Solid:
                    return DPC.D(shading.Color, shading.ThemeColor, shading.ThemeShade, shading.ThemeTint, context);
                default:
                    return null;
            }
        }

        // The highlight colours of the Open XML spec (ST_HighlightColor).
        internal static Color? F(W.Highlight highlight)
        {
            if (highlight == null || highlight.Val == null || !highlight.Val.HasValue)
            {
                return null;
            }
            switch (highlight.Val.Value)
            {
                case W.HighlightColorValues.Black: return Color.FromRgb(0x00, 0x00, 0x00);
                case W.HighlightColorValues.Blue: return Color.FromRgb(0x00, 0x00, 0xFF);
                case W.HighlightColorValues.Cyan: return Color.FromRgb(0x00, 0xFF, 0xFF);
                case W.HighlightColorValues.Green: return Color.FromRgb(0x00, 0xFF, 0x00);
                case W.HighlightColorValues.Magenta: return Color.FromRgb(0xFF, 0x00, 0xFF);
                case W.HighlightColorValues.Red: return Color.FromRgb(0xFF, 0x00, 0x00);
                case W.HighlightColorValues.Yellow: return Color.FromRgb(0xFF, 0xFF, 0x00);
                case W.HighlightColorValues.White: return Color.FromRgb(0xFF, 0xFF, 0xFF);
                case W.HighlightColorValues.DarkBlue: return Color.FromRgb(0x00, 0x00, 0x80);
                case W.HighlightColorValues.DarkCyan: return Color.FromRgb(0x00, 0x80, 0x80);
                case W.HighlightColorValues.DarkGreen: return Color.FromRgb(0x00, 0x80, 0x00);
                case W.HighlightColorValues.DarkMagenta: return Color.FromRgb(0x80, 0x00, 0x80);
                case W.HighlightColorValues.DarkRed: return Color.FromRgb(0x80, 0x00, 0x00);
                case W.HighlightColorValues.DarkYellow: return Color.FromRgb(0x80, 0x80, 0x00);
                case W.HighlightColorValues.DarkGray: return Color.FromRgb(0x80, 0x80, 0x80);
                case W.HighlightColorValues.LightGray: return Color.FromRgb(0xC0, 0xC0, 0xC0);
                default: return null;
            }
        }

        // The theme's colour for a Word theme colour, as hex; the text and background names stand for the
        // scheme's dark and light colours when the settings map nothing. Null without a theme.
        private static HexBinaryValue G(W.ThemeColorValues themeColor, ONC context)
        {
            if (context.WordDocument == null || context.WordDocument.MainDocumentPart == null)
            {
                return null;
            }
            ThemePart themePart = context.WordDocument.MainDocumentPart.ThemePart;
            if (themePart == null || themePart.Theme == null || themePart.Theme.ThemeElements == null || themePart.Theme.ThemeElements.ColorScheme == null)
            {
                return null;
            }
            Drawing.ColorScheme scheme = themePart.Theme.ThemeElements.ColorScheme;
            Drawing.Color2Type entry;
            switch (themeColor)
            {
                case W.ThemeColorValues.Dark1:
                case W.ThemeColorValues.Text1: entry = scheme.Dark1Color; break;
                case W.ThemeColorValues.Light1:
                case W.ThemeColorValues.Background1: entry = scheme.Light1Color; break;
                case W.ThemeColorValues.Dark2:
                case W.ThemeColorValues.Text2: entry = scheme.Dark2Color; break;
                case W.ThemeColorValues.Light2:
                case W.ThemeColorValues.Background2: entry = scheme.Light2Color; break;
                case W.ThemeColorValues.Accent1: entry = scheme.Accent1Color; break;
                case W.ThemeColorValues.Accent2: entry = scheme.Accent2Color; break;
                case W.ThemeColorValues.Accent3: entry = scheme.Accent3Color; break;
                case W.ThemeColorValues.Accent4: entry = scheme.Accent4Color; break;
                case W.ThemeColorValues.Accent5: entry = scheme.Accent5Color; break;
                case W.ThemeColorValues.Accent6: entry = scheme.Accent6Color; break;
                case W.ThemeColorValues.Hyperlink: entry = scheme.Hyperlink; break;
                case W.ThemeColorValues.FollowedHyperlink: entry = scheme.FollowedHyperlinkColor; break;
                default: entry = null; break;
            }
            if (entry == null)
            {
                return null;
            }
            Color? value = null;
            if (entry.RgbColorModelHex != null && entry.RgbColorModelHex.Val != null)
            {
                return entry.RgbColorModelHex.Val;
            }
            if (entry.SystemColor != null)
            {
                // A system colour carries the colour it last had; without it the system's own is taken.
                if (entry.SystemColor.LastColor != null && entry.SystemColor.LastColor.HasValue)
                {
                    return entry.SystemColor.LastColor;
                }
                if (entry.SystemColor.Val != null && entry.SystemColor.Val.HasValue)
                {
                    value = NXC.H(entry.SystemColor.Val.Value);
                }
            }
            else if (entry.PresetColor != null && entry.PresetColor.Val != null && entry.PresetColor.Val.HasValue)
            {
                value = NXC.I(entry.PresetColor.Val.Value);
            }
            else if (entry.RgbColorModelPercentage != null)
            {
                value = NXC.J(entry.RgbColorModelPercentage);
            }
            else if (entry.HslColor != null)
            {
                value = NXC.J(entry.HslColor);
            }
            if (!value.HasValue)
            {
                return null;
            }
            return new HexBinaryValue(value.Value.R.ToString("X2", CultureInfo.InvariantCulture) + value.Value.G.ToString("X2", CultureInfo.InvariantCulture) + value.Value.B.ToString("X2", CultureInfo.InvariantCulture));
        }

        // An RRGGBB value; null for a missing value or one that is not hex (auto).
        internal static Color? H(StringValue color)
        {
            return (color == null || !color.HasValue) ? null : DPC.H(color.Value);
        }

        internal static Color? H(string color)
        {
            uint rgb;
            if (color == null || color.Length != 6 ||
                !uint.TryParse(color, NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture, out rgb))
            {
                return null;
            }
            return Color.FromRgb((byte)((rgb >> 16) & 0xFF), (byte)((rgb >> 8) & 0xFF), (byte)(rgb & 0xFF));
        }
    }
}
