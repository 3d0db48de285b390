// Written from its callers (part 186): no file of the part holds this class. It is the PowerPoint build's
// colours: a DrawingML colour model read to a colour (H: a system colour, I: a preset colour, J: an RGB hex,
// RGB percentage or HSL colour; XWC applies the transforms read with it), and the Word-style run colours of
// the Nopi model (A: a text or underline colour, B: a shading, C: a highlight), by the same rules as the Word
// build's DPC but with the Nopi setters (TVC) and properties (NopiTextElement's Foreground and TextBrush). The
// presentation context (UVC) gives no theme, so a theme colour there stops with an error.
namespace A
{
    using System;
    using System.Reflection;
    using System.Windows.Media;
    using DocumentFormat.OpenXml;
    using DocumentFormat.OpenXml.Drawing;
    using ImageGear.Core;
    using Leadtools.Formats.Internal.Nopi;
    using Color = System.Windows.Media.Color;
    using W = DocumentFormat.OpenXml.Wordprocessing;

    internal static class NXC
    {
        /// <summary>
        /// Adds the text colour to the style and returns its brush; an automatic colour adds nothing and
        /// gives null.
        /// </summary>
        public static Brush A(W.Color color, VQC style, UVC context)
        {
            if (color == null)
            {
                return null;
            }
            Color? value = NXC.D(color.Val, color.ThemeColor);
            if (!value.HasValue)
            {
                return null;
            }
            Brush brush = new SolidColorBrush(value.Value);
            style.Setters.Add(TVC.F(NopiTextElement.ForegroundProperty, brush));
            return brush;
        }

        /// <summary>
        /// An underline's brush. An automatic colour takes the text's brush, or the Foreground default,
        /// black.
        /// </summary>
        public static Brush A(StringValue color, EnumValue<W.ThemeColorValues> themeColor, StringValue themeShade, StringValue themeTint, SolidColorBrush defaultBrush, UVC context)
        {
            Color? value = NXC.D(color, themeColor);
            if (value.HasValue)
            {
                return new SolidColorBrush(value.Value);
            }
            return defaultBrush ?? Brushes.Black;
        }

        /// <summary>
        /// Adds a shading's brush as the text brush of TElement: the fill for a clear pattern, the
        /// pattern colour for a solid one (as DPC.B).
        /// </summary>
        public static void B<TElement>(W.Shading shading, VQC style, UVC context)
            where TElement : NopiTextElement
        {
            if (shading == null || shading.Val == null || !shading.Val.HasValue)
            {
                return;
            }
            Color? value = null;
            switch (shading.Val.Value)
            {
                case W.ShadingPatternValues.Clear:
                    value = NXC.D(shading.Fill, shading.ThemeFill);
                    break;
                case W.ShadingPatternValues.Solid:
                    value = NXC.D(shading.Color, shading.ThemeColor);
                    break;
            }
            if (value.HasValue)
            {
                style.Setters.Add(TVC.F<TElement>(NopiTextElement.TextBrushProperty, new SolidColorBrush(value.Value)));
            }
        }

        /// <summary>
        /// Adds a highlight's colour (DPC.F) as the text brush of TElement; none adds nothing.
        /// </summary>
        public static void C<TElement>(W.Highlight highlight, VQC style)
            where TElement : NopiElement
        {
            Color? value = DPC.F(highlight);
            if (value.HasValue)
            {
                style.Setters.Add(TVC.F<TElement>(NopiTextElement.TextBrushProperty, new SolidColorBrush(value.Value)));
            }
        }

        /// <summary>
        /// The colour of a system colour value (SpreadsheetColors' table); null for one it does not map.
        /// </summary>
        public static Color? H(SystemColorValues systemColor)
        {
            bool found;
            Color color = SpreadsheetColors.GetSystemColor(systemColor, out found);
            return found ? color : (Color?)null;
        }

        /// <summary>
        /// The colour of a preset colour: the presets are the named colours that WPF's Colors holds, some
        /// under another spelling (Grey for Gray, Med for Medium, a 2010 suffix); null for a name it has not.
        /// </summary>
        public static Color? I(PresetColorValues presetColor)
        {
            string name = presetColor.ToString();
            if (name.EndsWith("2010", StringComparison.Ordinal))
            {
                name = name.Substring(0, name.Length - 4);
            }
            name = name.Replace("Grey", "Gray");
            if (name.StartsWith("Med", StringComparison.Ordinal) && !name.StartsWith("Medium", StringComparison.Ordinal))
            {
                name = "Medium" + name.Substring(3);
            }
            PropertyInfo property = typeof(Colors).GetProperty(name, BindingFlags.Public | BindingFlags.Static | BindingFlags.IgnoreCase);
            if (property == null)
            {
                return null;
            }
            return (Color)property.GetValue(null, null);
        }

        /// <summary>
        /// An srgbClr: its RRGGBB value, opaque black when it has none.
        /// </summary>
        public static Color J(RgbColorModelHex color)
        {
            Color? value = (color.Val == null || !color.Val.HasValue) ? null : DPC.H(color.Val.Value);
            return value ?? Colors.Black;
        }

        /// <summary>
        /// An scrgbClr: each portion is in thousandths of a percent (100000 is full) of a linear (gamma 1.0)
        /// value, which the spec gives for this model; it is put on the display scale with the exponent 0.45
        /// that XWC's gamma transform (ApplyGamma) uses for the same step, then scaled to 0..255.
        /// </summary>
        public static Color J(RgbColorModelPercentage color)
        {
            return Color.FromRgb(NXC.E(color.RedPortion), NXC.E(color.GreenPortion), NXC.E(color.BluePortion));
        }

        /// <summary>
        /// An hslClr: the hue in 60000ths of a degree, saturation and luminance in thousandths of a
        /// percent, put on the 0..255 scale of PQC's HSL colour and converted by it.
        /// </summary>
        public static Color J(HslColor color)
        {
            PQC.HSLColor hsl = new PQC.HSLColor();
            hsl.H = NXC.F(color.HueValue, 21600000.0);
            hsl.S = NXC.F(color.SatValue, 100000.0);
            hsl.L = NXC.F(color.LumValue, 100000.0);
            return PQC.HSLToColor(hsl);
        }

        // A colour of w:color, w:u or w:shd: a theme colour stops (UVC has no theme), else the RRGGBB value.
        private static Color? D(StringValue color, EnumValue<W.ThemeColorValues> themeColor)
        {
            if (themeColor != null && themeColor.HasValue)
            {
                ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The presentation context (UVC) gives no theme to look a theme colour up in.");
            }
            return DPC.H(color);
        }

        private static byte E(Int32Value portion)
        {
            return (byte)Math.Round(Math.Pow(NXC.F(portion, 100000.0) / 255.0, 0.45) * 255.0);
        }

        // A value of the given full scale put on 0..255, kept within it.
        private static double F(Int32Value value, double full)
        {
            double part = (value == null || !value.HasValue) ? 0.0 : value.Value / full;
            return Math.Max(0.0, Math.Min(255.0, part * 255.0));
        }
    }
}
