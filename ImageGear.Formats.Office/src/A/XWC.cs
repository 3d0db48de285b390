/*
 * Resolves a DrawingML color description into a WPF color or brush. A constructor or an IB
 * overload takes the first color choice it finds on an Open XML element: a scheme color, system,
 * preset, hex RGB, percentage RGB or HSL color. It also records any child transform elements in
 * nullable fields. GB works on a copy made by FB: it swaps in the theme's entry for a scheme
 * color, then runs ApplyTransforms in a fixed order. HB builds a brush. A stored gradient fill is
 * tried first, with each stop resolved through its own copy. If that gives no brush, HB falls back
 * to a solid brush from GB.
 */
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Drawing;
using System;
using System.Windows;
using System.Windows.Media;
using DocumentFormat.OpenXml.Presentation;
using Color = System.Windows.Media.Color;
using GradientStop = DocumentFormat.OpenXml.Drawing.GradientStop;
using Point = System.Windows.Point;
using HslColor = DocumentFormat.OpenXml.Drawing.HslColor;
using ColorType = DocumentFormat.OpenXml.Drawing.ColorType;

namespace A
{
    /// <summary>
    /// The state is a base color plus optional transforms. The base is either schemeColor, which
    /// stays PhColor when no scheme color has been read, or a concrete color. A transform field is
    /// null when its element was absent, so ApplyTransforms can skip it.
    /// </summary>
    internal class XWC
    {
        /// <summary>
        /// Leaves every field at its default: schemeColor is PhColor and the color, gradient and
        /// all transforms are null. GB on such an object returns null.
        /// </summary>
        public XWC()
        {      
        }

        /// <summary>
        /// Hands off to the private IB overload for Color2Type, which has no scheme color branch.
        /// </summary>
        public XWC(Color2Type colorSource)
        {
            this.IB(colorSource);
        }

        /// <summary>
        /// Checks the color choices of the fill in a fixed order: scheme, system, preset, hex RGB,
        /// percentage RGB, HSL. The first one present is read with its transforms and the rest are
        /// ignored. A null fill, or one with none of the six, leaves the object empty.
        /// </summary>
        public XWC(SolidFill solidFill)
        {
            if (solidFill == null)
            {
                return;
            }
            // A scheme color stores only the enum value. The concrete color is looked up later in
            // GB, when a theme is available.
            if (solidFill.SchemeColor != null)
            {
                this.schemeColor = (SchemeColorValues)solidFill.SchemeColor.Val;
                this.ReadTransforms(solidFill.SchemeColor);
                return;
            }
            if (solidFill.SystemColor != null)
            {
                this.color = NXC.H((SystemColorValues)solidFill.SystemColor.Val);
                this.ReadTransforms(solidFill.SystemColor);
                return;
            }
            if (solidFill.PresetColor != null)
            {
                this.color = NXC.I((PresetColorValues)solidFill.PresetColor.Val);
                this.ReadTransforms(solidFill.PresetColor);
                return;
            }
            if (solidFill.RgbColorModelHex != null)
            {
                this.color = new Color?(NXC.J(solidFill.RgbColorModelHex));
                this.ReadTransforms(solidFill.RgbColorModelHex);
                return;
            }
            if (solidFill.RgbColorModelPercentage != null)
            {
                this.color = new Color?(NXC.J(solidFill.RgbColorModelPercentage));
                this.ReadTransforms(solidFill.RgbColorModelPercentage);
                return;
            }
            // Last choice. If HSL is also absent, nothing is set and color stays null.
            if (solidFill.HslColor != null)
            {
                this.color = new Color?(NXC.J(solidFill.HslColor));
                this.ReadTransforms(solidFill.HslColor);
            }
        }

        /// <summary>
        /// Keeps only a reference to the gradient element; no color or transforms are read here. HB
        /// turns it into a brush later. If that gives no brush, HB falls back to a solid brush,
        /// which has the default color because color is null.
        /// </summary>
        public XWC(GradientFill gradientFill)
        {
            if (gradientFill == null)
            {
                return;
            }
            this.gradientFill = gradientFill;
        }

        /// <summary>
        /// Runs the public IB overload on a new object, so the PhColor check in IB has no effect
        /// here: schemeColor already starts at PhColor.
        /// </summary>
        public XWC(BackgroundStyleReference sourceRef)
        {
            this.IB(sourceRef);
        }

        /// <summary>
        /// Same as the BackgroundStyleReference constructor: IB on a fresh object, so a PhColor
        /// reference leaves schemeColor at its default.
        /// </summary>
        public XWC(StyleMatrixReferenceType sourceRef)
        {
            this.IB(sourceRef);
        }

        /// <summary>
        /// Unlike IB, this stores PhColor when the element says so. On a new object that matches
        /// the default, so the outcome is the same. Transforms are read either way.
        /// </summary>
        public XWC(SchemeColor schemeColor)
        {
            if (schemeColor != null)
            {
                this.schemeColor = (SchemeColorValues)schemeColor.Val;
                this.ReadTransforms(schemeColor);
            }
        }

        /// <summary>
        /// Stores the value NXC.H returns for the system color enum and reads the element's
        /// transforms. A null element leaves the object empty.
        /// </summary>
        public XWC(SystemColor systemColor)
        {
            if (systemColor != null)
            {
                this.color = NXC.H((SystemColorValues)systemColor.Val);
                this.ReadTransforms(systemColor);
            }
        }

        /// <summary>
        /// Stores the value NXC.I returns for the preset enum, then reads transforms.
        /// </summary>
        public XWC(PresetColor presetColor)
        {
            if (presetColor != null)
            {
                this.color = NXC.I((PresetColorValues)presetColor.Val);
                this.ReadTransforms(presetColor);
            }
        }

        /// <summary>
        /// NXC.J returns a Color here, which is wrapped as a nullable before it is stored.
        /// Transforms on the element are read afterwards.
        /// </summary>
        public XWC(RgbColorModelHex rgbColorModelHex)
        {
            if (rgbColorModelHex != null)
            {
                this.color = new Color?(NXC.J(rgbColorModelHex));
                this.ReadTransforms(rgbColorModelHex);
            }
        }

        /// <summary>
        /// Same path as the hex constructor, using the NXC.J overload for the percentage element.
        /// </summary>
        public XWC(RgbColorModelPercentage rgbColorModelPercentage)
        {
            if (rgbColorModelPercentage != null)
            {
                this.color = new Color?(NXC.J(rgbColorModelPercentage));
                this.ReadTransforms(rgbColorModelPercentage);
            }
        }

        /// <summary>
        /// Same path as the hex constructor, using the NXC.J overload for the HSL element.
        /// </summary>
        public XWC(HslColor hslColor)
        {
            if (hslColor != null)
            {
                this.color = new Color?(NXC.J(hslColor));
                this.ReadTransforms(hslColor);
            }
        }

        /// <summary>
        /// Same priority chain as the SolidFill constructor. A scheme color here is stored even
        /// when it is PhColor.
        /// </summary>
        public XWC(FontReference sourceRef)
        {
            if (sourceRef == null)
            {
                return;
            }
            if (sourceRef.SchemeColor != null)
            {
                this.schemeColor = (SchemeColorValues)sourceRef.SchemeColor.Val;
                this.ReadTransforms(sourceRef.SchemeColor);
                return;
            }
            if (sourceRef.SystemColor != null)
            {
                this.color = NXC.H((SystemColorValues)sourceRef.SystemColor.Val);
                this.ReadTransforms(sourceRef.SystemColor);
                return;
            }
            if (sourceRef.PresetColor != null)
            {
                this.color = NXC.I((PresetColorValues)sourceRef.PresetColor.Val);
                this.ReadTransforms(sourceRef.PresetColor);
                return;
            }
            if (sourceRef.RgbColorModelHex != null)
            {
                this.color = new Color?(NXC.J(sourceRef.RgbColorModelHex));
                this.ReadTransforms(sourceRef.RgbColorModelHex);
                return;
            }
            if (sourceRef.RgbColorModelPercentage != null)
            {
                this.color = new Color?(NXC.J(sourceRef.RgbColorModelPercentage));
                this.ReadTransforms(sourceRef.RgbColorModelPercentage);
                return;
            }
            if (sourceRef.HslColor != null)
            {
                this.color = new Color?(NXC.J(sourceRef.HslColor));
                this.ReadTransforms(sourceRef.HslColor);
            }
        }

        /// <summary>
        /// Same priority chain as the SolidFill constructor, applied to a generic color element.
        /// Used when the caller already holds the color container rather than a fill or reference.
        /// </summary>
        public XWC(ColorType colorSource)
        {
            if (colorSource == null)
            {
                return;
            }
            if (colorSource.SchemeColor != null)
            {
                this.schemeColor = (SchemeColorValues)colorSource.SchemeColor.Val;
                this.ReadTransforms(colorSource.SchemeColor);
                return;
            }
            if (colorSource.SystemColor != null)
            {
                this.color = NXC.H((SystemColorValues)colorSource.SystemColor.Val);
                this.ReadTransforms(colorSource.SystemColor);
                return;
            }
            if (colorSource.PresetColor != null)
            {
                this.color = NXC.I((PresetColorValues)colorSource.PresetColor.Val);
                this.ReadTransforms(colorSource.PresetColor);
                return;
            }
            if (colorSource.RgbColorModelHex != null)
            {
                this.color = new Color?(NXC.J(colorSource.RgbColorModelHex));
                this.ReadTransforms(colorSource.RgbColorModelHex);
                return;
            }
            if (colorSource.RgbColorModelPercentage != null)
            {
                this.color = new Color?(NXC.J(colorSource.RgbColorModelPercentage));
                this.ReadTransforms(colorSource.RgbColorModelPercentage);
                return;
            }
            if (colorSource.HslColor != null)
            {
                this.color = new Color?(NXC.J(colorSource.HslColor));
                this.ReadTransforms(colorSource.HslColor);
            }
        }

        /// <summary>
        /// Member-by-member copy used by FB. Nullable values and the enum are copied by value. The
        /// gradient element is a reference, so the copy shares it. Later IB or ApplyTransforms
        /// calls on the copy change only the copy's own fields.
        /// </summary>
        private XWC(XWC thatObj)
        {
            this.schemeColor = thatObj.schemeColor;
            this.color = thatObj.color;
            this.gradientFill = thatObj.gradientFill;
            this.alpha = thatObj.alpha;
            this.alphaModulation = thatObj.alphaModulation;
            this.alphaOffset = thatObj.alphaOffset;
            this.blue = thatObj.blue;
            this.blueModulation = thatObj.blueModulation;
            this.blueOffset = thatObj.blueOffset;
            this.complement = thatObj.complement;
            this.gamma = thatObj.gamma;
            this.gray = thatObj.gray;
            this.green = thatObj.green;
            this.greenModulation = thatObj.greenModulation;
            this.greenOffset = thatObj.greenOffset;
            this.hue = thatObj.hue;
            this.hueModulation = thatObj.hueModulation;
            this.hueOffset = thatObj.hueOffset;
            this.inverse = thatObj.inverse;
            this.inverseGamma = thatObj.inverseGamma;
            this.luminance = thatObj.luminance;
            this.luminanceModulation = thatObj.luminanceModulation;
            this.luminanceOffset = thatObj.luminanceOffset;
            this.red = thatObj.red;
            this.redModulation = thatObj.redModulation;
            this.redOffset = thatObj.redOffset;
            this.saturation = thatObj.saturation;
            this.saturationModulation = thatObj.saturationModulation;
            this.saturationOffset = thatObj.saturationOffset;
            this.shade = thatObj.shade;
            this.tint = thatObj.tint;
        }

        /// <summary>
        /// Gives GB and CreateGradientBrush a working object. IB and ApplyTransforms overwrite
        /// color and transform fields, and without the copy a second call on the same object would
        /// apply the transforms twice.
        /// </summary>
        public XWC FB()
        {
            return new XWC(this);
        }

        /// <summary>
        /// Returns the final color, or null when no concrete color can be found. For example, a
        /// scheme color with a null theme returns null unless a color had also been set on this
        /// object.
        /// </summary>
        public Color? GB(CTC theme)
        {
            XWC copy = this.FB();
            // PhColor marks "no scheme color". In that case, or without a theme, the copy keeps
            // whatever concrete color it already has. Otherwise the theme's entry replaces the
            // copy's color. The theme entry's own transforms merge into the copied ones, and a
            // transform present in both takes the theme's value.
            if (this.schemeColor != SchemeColorValues.PhColor && theme != null)
            {
                copy.IB(theme.T(this.schemeColor));
            }
            // ApplyTransforms changes the copy's color field, which is why the copy from FB is
            // used.
            return copy.ApplyTransforms();
        }

        /// <summary>
        /// Passes Rect.Empty, so a linear gradient is mapped relative to the bounding box of
        /// whatever it paints. No rotation is applied.
        /// </summary>
        public Brush HB(CTC theme)
        {
            return this.HB(theme, Rect.Empty, 0.0);
        }

        /// <summary>
        /// Passes -1 for tint and shade. Because HB only applies them when they are zero or
        /// greater, -1 means skip.
        /// </summary>
        public Brush HB(CTC theme, Rect bounds, double rotation)
        {
            return this.HB(theme, bounds, rotation, -1.0, -1.0);
        }

        /// <summary>
        /// Tries the gradient first. The solid path also handles gradients that give no brush: no
        /// stop resolves to a color, no linear or path child exists, or a circle path lacks a
        /// fill-to rectangle. Tint and shade apply only to the solid color and only when the
        /// argument is zero or more.
        /// </summary>
        public Brush HB(CTC theme, Rect bounds, double rotation, double tint, double shade)
        {
            Brush brush = null;
            if (this.gradientFill != null)
            {
                brush = this.CreateGradientBrush(theme, bounds, rotation);
            }
            // Also reached when a gradient fill exists but CreateGradientBrush returned null. The
            // object's own color is then used instead.
            if (brush == null)
            {
                Color? color = this.GB(theme);
                if (color.HasValue)
                {
                    // Tint runs before shade, so when both are given the shade multiplies the
                    // tinted channels.
                    if (tint >= 0.0)
                    {
                        color = new Color?(XWC.ApplyTint(color.Value, tint));
                    }
                    if (shade >= 0.0)
                    {
                        color = new Color?(XWC.ApplyShade(color.Value, shade));
                    }
                }
                // With no color, a SolidColorBrush with its default color is returned, never null,
                // so callers always get a brush.
                brush = (color.HasValue ? new SolidColorBrush(color.Value) : new SolidColorBrush());
            }
            return brush;
        }

        /// <summary>
        /// Same priority chain as the constructors, but merged into an existing object. A PhColor
        /// scheme value keeps the current schemeColor, so a placeholder inherits the color already
        /// set. Its transforms are still added. A non-scheme choice sets color but leaves
        /// schemeColor as it was.
        /// </summary>
        public void IB(StyleMatrixReferenceType sourceRef)
        {
            if (sourceRef == null)
            {
                return;
            }
            if (sourceRef.SchemeColor != null)
            {
                // Skipping PhColor is what lets a placeholder reference resolve to the scheme
                // color of the object it is merged into.
                if ((SchemeColorValues)sourceRef.SchemeColor.Val != SchemeColorValues.PhColor)
                {
                    this.schemeColor = (SchemeColorValues)sourceRef.SchemeColor.Val;
                }
                this.ReadTransforms(sourceRef.SchemeColor);
                return;
            }
            if (sourceRef.SystemColor != null)
            {
                this.color = NXC.H((SystemColorValues)sourceRef.SystemColor.Val);
                this.ReadTransforms(sourceRef.SystemColor);
                return;
            }
            if (sourceRef.PresetColor != null)
            {
                this.color = NXC.I((PresetColorValues)sourceRef.PresetColor.Val);
                this.ReadTransforms(sourceRef.PresetColor);
                return;
            }
            if (sourceRef.RgbColorModelHex != null)
            {
                this.color = new Color?(NXC.J(sourceRef.RgbColorModelHex));
                this.ReadTransforms(sourceRef.RgbColorModelHex);
                return;
            }
            if (sourceRef.RgbColorModelPercentage != null)
            {
                this.color = new Color?(NXC.J(sourceRef.RgbColorModelPercentage));
                this.ReadTransforms(sourceRef.RgbColorModelPercentage);
                return;
            }
            if (sourceRef.HslColor != null)
            {
                this.color = new Color?(NXC.J(sourceRef.HslColor));
                this.ReadTransforms(sourceRef.HslColor);
            }
        }

        /// <summary>
        /// Identical in logic to the StyleMatrixReferenceType overload, applied to a background
        /// style reference.
        /// </summary>
        public void IB(BackgroundStyleReference sourceRef)
        {
            if (sourceRef == null)
            {
                return;
            }
            if (sourceRef.SchemeColor != null)
            {
                if ((SchemeColorValues)sourceRef.SchemeColor.Val != SchemeColorValues.PhColor)
                {
                    this.schemeColor = (SchemeColorValues)sourceRef.SchemeColor.Val;
                }
                this.ReadTransforms(sourceRef.SchemeColor);
                return;
            }
            if (sourceRef.SystemColor != null)
            {
                this.color = NXC.H((SystemColorValues)sourceRef.SystemColor.Val);
                this.ReadTransforms(sourceRef.SystemColor);
                return;
            }
            if (sourceRef.PresetColor != null)
            {
                this.color = NXC.I((PresetColorValues)sourceRef.PresetColor.Val);
                this.ReadTransforms(sourceRef.PresetColor);
                return;
            }
            if (sourceRef.RgbColorModelHex != null)
            {
                this.color = new Color?(NXC.J(sourceRef.RgbColorModelHex));
                this.ReadTransforms(sourceRef.RgbColorModelHex);
                return;
            }
            if (sourceRef.RgbColorModelPercentage != null)
            {
                this.color = new Color?(NXC.J(sourceRef.RgbColorModelPercentage));
                this.ReadTransforms(sourceRef.RgbColorModelPercentage);
                return;
            }
            if (sourceRef.HslColor != null)
            {
                this.color = new Color?(NXC.J(sourceRef.HslColor));
                this.ReadTransforms(sourceRef.HslColor);
            }
        }

        /// <summary>
        /// Used by CreateGradientBrush on a copy of the parent. A stop using PhColor keeps the
        /// parent's scheme color and concrete color. Every stop also starts with the parent's
        /// transforms, which its own transform elements can override.
        /// </summary>
        public void IB(GradientStop stop)
        {
            if (stop == null)
            {
                return;
            }
            if (stop.SchemeColor != null)
            {
                // For a PhColor stop, the parent's schemeColor stays. GB later resolves it against
                // the theme exactly as it would for the parent.
                if ((SchemeColorValues)stop.SchemeColor.Val != SchemeColorValues.PhColor)
                {
                    this.schemeColor = (SchemeColorValues)stop.SchemeColor.Val;
                }
                this.ReadTransforms(stop.SchemeColor);
                return;
            }
            if (stop.SystemColor != null)
            {
                this.color = NXC.H((SystemColorValues)stop.SystemColor.Val);
                this.ReadTransforms(stop.SystemColor);
                return;
            }
            if (stop.PresetColor != null)
            {
                this.color = NXC.I((PresetColorValues)stop.PresetColor.Val);
                this.ReadTransforms(stop.PresetColor);
                return;
            }
            if (stop.RgbColorModelHex != null)
            {
                this.color = new Color?(NXC.J(stop.RgbColorModelHex));
                this.ReadTransforms(stop.RgbColorModelHex);
                return;
            }
            if (stop.RgbColorModelPercentage != null)
            {
                this.color = new Color?(NXC.J(stop.RgbColorModelPercentage));
                this.ReadTransforms(stop.RgbColorModelPercentage);
                return;
            }
            if (stop.HslColor != null)
            {
                this.color = new Color?(NXC.J(stop.HslColor));
                this.ReadTransforms(stop.HslColor);
            }
        }

        /// <summary>
        /// Each channel goes through YSC.P, is multiplied by factor and clamped to 0..255, then
        /// goes through YSC.Q. Alpha is kept. For example, if YSC.P gives 200 and factor is 0.5,
        /// the value before YSC.Q is 100.
        /// </summary>
        private static Color ApplyShade(Color color, double factor)
        {
            double red = YSC.P((int)color.R);
            double green = YSC.P((int)color.G);
            double blue = YSC.P((int)color.B);
            // Clamping before the byte cast keeps a factor above 1 from wrapping around. For
            // example, 200 times 1.5 gives 300, which is clamped to 255.
            red = Math.Max(0.0, Math.Min(255.0, red * factor));
            green = Math.Max(0.0, Math.Min(255.0, green * factor));
            blue = Math.Max(0.0, Math.Min(255.0, blue * factor));
            red = YSC.Q(red);
            green = YSC.Q(green);
            blue = YSC.Q(blue);
            return Color.FromArgb(color.A, (byte)red, (byte)green, (byte)blue);
        }

        /// <summary>
        /// Blends each channel toward the top of the range: c*factor + (1-factor) on a 0..1 scale.
        /// For example, a value of 51 from YSC.P becomes 0.2. With factor 0.6 that gives 0.12 + 0.4
        /// = 0.52, which is 132.6 before YSC.Q. A factor of 1 leaves the channel as it is, and a
        /// factor of 0 gives 255.
        /// </summary>
        private static Color ApplyTint(Color color, double factor)
        {
            double red = YSC.P((int)color.R);
            double green = YSC.P((int)color.G);
            double blue = YSC.P((int)color.B);
            // The blend formula works on 0..1, so each channel is scaled down here and back up
            // after the clamp.
            red /= 255.0;
            green /= 255.0;
            blue /= 255.0;
            red = Math.Max(0.0, Math.Min(255.0, red * factor + (1.0 - factor)));
            green = Math.Max(0.0, Math.Min(255.0, green * factor + (1.0 - factor)));
            blue = Math.Max(0.0, Math.Min(255.0, blue * factor + (1.0 - factor)));
            red *= 255.0;
            green *= 255.0;
            blue *= 255.0;
            red = YSC.Q(red);
            green = YSC.Q(green);
            blue = YSC.Q(blue);
            return Color.FromArgb(color.A, (byte)red, (byte)green, (byte)blue);
        }

        /// <summary>
        /// Subtracts each color channel from 255 and keeps alpha. For example, R=30 becomes 225.
        /// </summary>
        private static Color Invert(Color color)
        {
            return Color.FromArgb(color.A, (byte)(255 - color.R), (byte)(255 - color.G), (byte)(255 - color.B));
        }

        /// <summary>
        /// Raises each channel, scaled to 0..1, to the power 0.45, which lifts dark values. For
        /// example, 64 gives about 0.251^0.45 ≈ 0.537, times 255 ≈ 136.9, cast to 136. The byte
        /// cast truncates rather than rounds.
        /// </summary>
        private static Color ApplyGamma(Color color)
        {
            double exponent = 0.45;
            double red = Math.Pow((double)color.R / 255.0, exponent) * 255.0;
            double green = Math.Pow((double)color.G / 255.0, exponent) * 255.0;
            double blue = Math.Pow((double)color.B / 255.0, exponent) * 255.0;
            return Color.FromArgb(color.A, (byte)red, (byte)green, (byte)blue);
        }

        /// <summary>
        /// Uses exponent 1/0.45, the reciprocal of ApplyGamma's. Running one after the other
        /// returns roughly the starting value, apart from truncation in each byte cast.
        /// </summary>
        private static Color ApplyInverseGamma(Color color)
        {
            double exponent = 2.2222222222222223;
            double red = Math.Pow((double)color.R / 255.0, exponent) * 255.0;
            double green = Math.Pow((double)color.G / 255.0, exponent) * 255.0;
            double blue = Math.Pow((double)color.B / 255.0, exponent) * 255.0;
            return Color.FromArgb(color.A, (byte)red, (byte)green, (byte)blue);
        }

        /// <summary>
        /// Weighted sum of the channels placed in all three channels, with alpha kept. The weights
        /// add up to 0.99, so white (255) becomes 252.45, cast to 252.
        /// </summary>
        private static Color ToGray(Color color)
        {
            double level = (double)color.R * 0.21 + (double)color.G * 0.71 + (double)color.B * 0.07;
            return Color.FromArgb(color.A, (byte)level, (byte)level, (byte)level);
        }

        /// <summary>
        /// Turns the hue half a turn. The code scales D by 360, adds or subtracts 180 to stay in
        /// 0..360, then scales back. For example, 90 becomes 270 and 200 becomes 20. Saturation and
        /// luminance are unchanged.
        /// </summary>
        private static Color GetComplement(Color color)
        {
            YSC.XSC hsl = YSC.N(color);
            // D, E and F are read and written only between G(false) and G(true), the same bracket
            // ApplyTransforms uses for every HSL edit.
            hsl.G(false);
            double degrees = hsl.D;
            degrees *= 360.0;
            double complementDegrees = (degrees < 180.0) ? (degrees + 180.0) : (degrees - 180.0);
            hsl.D = complementDegrees / 360.0;
            hsl.G(true);
            return YSC.O(hsl);
        }

        /// <summary>
        /// Looks at each direct child element once. A known transform type sets its field, and any
        /// other element is ignored. If a transform repeats, the last one wins. The document order
        /// of children is not kept, because ApplyTransforms later applies them in its own fixed
        /// order.
        /// </summary>
        private void ReadTransforms(OpenXmlCompositeElement source)
        {
            foreach (OpenXmlElement element in source.Elements())
            {
                Alpha alphaElement;
                if ((alphaElement = (element as Alpha)) != null)
                {
                    // Most numeric transforms go through YSC.E. Only hue and hueOffset go through
                    // YSC.D.
                    this.alpha = new double?(YSC.E((int)alphaElement.Val));
                }
                else
                {
                    AlphaModulation alphaModulationElement;
                    if ((alphaModulationElement = (element as AlphaModulation)) != null)
                    {
                        this.alphaModulation = new double?(YSC.E((int)alphaModulationElement.Val));
                    }
                    else
                    {
                        AlphaOffset alphaOffsetElement;
                        if ((alphaOffsetElement = (element as AlphaOffset)) != null)
                        {
                            this.alphaOffset = new double?(YSC.E((int)alphaOffsetElement.Val));
                        }
                        else
                        {
                            Blue blueElement;
                            if ((blueElement = (element as Blue)) != null)
                            {
                                this.blue = new double?(YSC.E((int)blueElement.Val));
                            }
                            else
                            {
                                BlueModulation blueModulationElement;
                                if ((blueModulationElement = (element as BlueModulation)) != null)
                                {
                                    this.blueModulation = new double?(YSC.E((int)blueModulationElement.Val));
                                }
                                else
                                {
                                    BlueOffset blueOffsetElement;
                                    if ((blueOffsetElement = (element as BlueOffset)) != null)
                                    {
                                        this.blueOffset = new double?(YSC.E((int)blueOffsetElement.Val));
                                    }
                                    else
                                    {
                                        Complement complementElement;
                                        if ((complementElement = (element as Complement)) != null)
                                        {
                                            // Flag transforms have no value. HasValue is the only
                                            // thing ApplyTransforms checks, so true just marks
                                            // that the element was present.
                                            this.complement = new bool?(true);
                                        }
                                        else
                                        {
                                            Gamma gammaElement;
                                            if ((gammaElement = (element as Gamma)) != null)
                                            {
                                                this.gamma = new bool?(true);
                                            }
                                            else
                                            {
                                                Gray grayElement;
                                                if ((grayElement = (element as Gray)) != null)
                                                {
                                                    this.gray = new bool?(true);
                                                }
                                                else
                                                {
                                                    Green greenElement;
                                                    if ((greenElement = (element as Green)) != null)
                                                    {
                                                        this.green = new double?(YSC.E((int)greenElement.Val));
                                                    }
                                                    else
                                                    {
                                                        GreenModulation greenModulationElement;
                                                        if ((greenModulationElement = (element as GreenModulation)) != null)
                                                        {
                                                            this.greenModulation = new double?(YSC.E((int)greenModulationElement.Val));
                                                        }
                                                        else
                                                        {
                                                            GreenOffset greenOffsetElement;
                                                            if ((greenOffsetElement = (element as GreenOffset)) != null)
                                                            {
                                                                this.greenOffset = new double?(YSC.E((int)greenOffsetElement.Val));
                                                            }
                                                            else
                                                            {
                                                                Hue hueElement;
                                                                if ((hueElement = (element as Hue)) != null)
                                                                {
                                                                    // Stored through YSC.D. ApplyTransforms divides this
                                                                    // value by 360 before putting it into D.
                                                                    this.hue = new double?(YSC.D((int)hueElement.Val));
                                                                }
                                                                else
                                                                {
                                                                    HueModulation hueModulationElement;
                                                                    if ((hueModulationElement = (element as HueModulation)) != null)
                                                                    {
                                                                        this.hueModulation = new double?(YSC.E((int)hueModulationElement.Val));
                                                                    }
                                                                    else
                                                                    {
                                                                        HueOffset hueOffsetElement;
                                                                        if ((hueOffsetElement = (element as HueOffset)) != null)
                                                                        {
                                                                            // Also stored through YSC.D. ApplyTransforms adds it
                                                                            // to D after dividing by 360.
                                                                            this.hueOffset = new double?(YSC.D((int)hueOffsetElement.Val));
                                                                        }
                                                                        else
                                                                        {
                                                                            Inverse inverseElement;
                                                                            if ((inverseElement = (element as Inverse)) != null)
                                                                            {
                                                                                this.inverse = new bool?(true);
                                                                            }
                                                                            else
                                                                            {
                                                                                InverseGamma inverseGammaElement;
                                                                                if ((inverseGammaElement = (element as InverseGamma)) != null)
                                                                                {
                                                                                    this.inverseGamma = new bool?(true);
                                                                                }
                                                                                else
                                                                                {
                                                                                    Luminance luminanceElement;
                                                                                    if ((luminanceElement = (element as Luminance)) != null)
                                                                                    {
                                                                                        this.luminance = new double?(YSC.E((int)luminanceElement.Val));
                                                                                    }
                                                                                    else
                                                                                    {
                                                                                        LuminanceModulation luminanceModulationElement;
                                                                                        if ((luminanceModulationElement = (element as LuminanceModulation)) != null)
                                                                                        {
                                                                                            this.luminanceModulation = new double?(YSC.E((int)luminanceModulationElement.Val));
                                                                                        }
                                                                                        else
                                                                                        {
                                                                                            LuminanceOffset luminanceOffsetElement;
                                                                                            if ((luminanceOffsetElement = (element as LuminanceOffset)) != null)
                                                                                            {
                                                                                                this.luminanceOffset = new double?(YSC.E((int)luminanceOffsetElement.Val));
                                                                                            }
                                                                                            else
                                                                                            {
                                                                                                Red redElement;
                                                                                                if ((redElement = (element as Red)) != null)
                                                                                                {
                                                                                                    this.red = new double?(YSC.E((int)redElement.Val));
                                                                                                }
                                                                                                else
                                                                                                {
                                                                                                    RedModulation redModulationElement;
                                                                                                    if ((redModulationElement = (element as RedModulation)) != null)
                                                                                                    {
                                                                                                        this.redModulation = new double?(YSC.E((int)redModulationElement.Val));
                                                                                                    }
                                                                                                    else
                                                                                                    {
                                                                                                        RedOffset redOffsetElement;
                                                                                                        if ((redOffsetElement = (element as RedOffset)) != null)
                                                                                                        {
                                                                                                            this.redOffset = new double?(YSC.E((int)redOffsetElement.Val));
                                                                                                        }
                                                                                                        else
                                                                                                        {
                                                                                                            Saturation saturationElement;
                                                                                                            if ((saturationElement = (element as Saturation)) != null)
                                                                                                            {
                                                                                                                this.saturation = new double?(YSC.E((int)saturationElement.Val));
                                                                                                            }
                                                                                                            else
                                                                                                            {
                                                                                                                SaturationModulation saturationModulationElement;
                                                                                                                if ((saturationModulationElement = (element as SaturationModulation)) != null)
                                                                                                                {
                                                                                                                    this.saturationModulation = new double?(YSC.E((int)saturationModulationElement.Val));
                                                                                                                }
                                                                                                                else
                                                                                                                {
                                                                                                                    SaturationOffset saturationOffsetElement;
                                                                                                                    if ((saturationOffsetElement = (element as SaturationOffset)) != null)
                                                                                                                    {
                                                                                                                        this.saturationOffset = new double?(YSC.E((int)saturationOffsetElement.Val));
                                                                                                                    }
                                                                                                                    else
                                                                                                                    {
                                                                                                                        Shade shadeElement;
                                                                                                                        if ((shadeElement = (element as Shade)) != null)
                                                                                                                        {
                                                                                                                            this.shade = new double?(YSC.E((int)shadeElement.Val));
                                                                                                                        }
                                                                                                                        else
                                                                                                                        {
                                                                                                                            Tint tintElement;
                                                                                                                            if ((tintElement = (element as Tint)) != null)
                                                                                                                            {
                                                                                                                                this.tint = new double?(YSC.E((int)tintElement.Val));
                                                                                                                            }
                                                                                                                        }
                                                                                                                    }
                                                                                                                }
                                                                                                            }
                                                                                                        }
                                                                                                    }
                                                                                                }
                                                                                            }
                                                                                        }
                                                                                    }
                                                                                }
                                                                            }
                                                                        }
                                                                    }
                                                                }
                                                            }
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Changes this.color step by step and returns it, so it must run on a copy (see GB). The
        /// order is fixed: blue, complement, gamma, gray, green, hue, inverse, inverse gamma,
        /// luminance, red, saturation, shade, tint, alpha. Within one channel it is set, then
        /// modulated, then offset. Document order plays no part.
        /// </summary>
        private Color? ApplyTransforms()
        {
            // Without a base color, no transform can act, so null is returned unchanged.
            if (!this.color.HasValue)
            {
                return this.color;
            }
            // Each channel step rebuilds the color with only one channel changed and the other
            // three copied. Setting a channel uses 255 as the base for YSC.R. Modulation uses the
            // current channel, and offset uses YSC.S.
            if (this.blue.HasValue)
            {
                this.color = new Color?(Color.FromArgb(this.color.Value.A, this.color.Value.R, this.color.Value.G, (byte)YSC.R(255.0, this.blue.Value, true)));
            }
            if (this.blueModulation.HasValue)
            {
                this.color = new Color?(Color.FromArgb(this.color.Value.A, this.color.Value.R, this.color.Value.G, (byte)YSC.R((double)this.color.Value.B, this.blueModulation.Value, true)));
            }
            if (this.blueOffset.HasValue)
            {
                this.color = new Color?(Color.FromArgb(this.color.Value.A, this.color.Value.R, this.color.Value.G, (byte)YSC.S((double)this.color.Value.B, this.blueOffset.Value, true)));
            }
            // The complement runs after the blue steps and before the green ones. For example, a
            // blue change is made before the hue turn, while green and red changes come after it.
            if (this.complement.HasValue)
            {
                this.color = new Color?(XWC.GetComplement(this.color.Value));
            }
            if (this.gamma.HasValue)
            {
                this.color = new Color?(XWC.ApplyGamma(this.color.Value));
            }
            if (this.gray.HasValue)
            {
                this.color = new Color?(XWC.ToGray(this.color.Value));
            }
            if (this.green.HasValue)
            {
                this.color = new Color?(Color.FromArgb(this.color.Value.A, this.color.Value.R, (byte)YSC.R(255.0, this.green.Value, true), this.color.Value.B));
            }
            if (this.greenModulation.HasValue)
            {
                this.color = new Color?(Color.FromArgb(this.color.Value.A, this.color.Value.R, (byte)YSC.R((double)this.color.Value.G, this.greenModulation.Value, true), this.color.Value.B));
            }
            if (this.greenOffset.HasValue)
            {
                this.color = new Color?(Color.FromArgb(this.color.Value.A, this.color.Value.R, (byte)YSC.S((double)this.color.Value.G, this.greenOffset.Value, true), this.color.Value.B));
            }
            // An absolute hue replaces D with the stored value divided by 360. The modulation and
            // offset steps that follow work on that new hue.
            if (this.hue.HasValue)
            {
                YSC.XSC hsl1 = YSC.N(this.color.Value);
                hsl1.G(false);
                // Dividing by 360 here, and in the offset step, shows that D is held as a fraction
                // of a full turn.
                hsl1.D = this.hue.Value / 360.0;
                hsl1.G(true);
                this.color = new Color?(YSC.O(hsl1));
            }
            if (this.hueModulation.HasValue)
            {
                YSC.XSC hsl2 = YSC.N(this.color.Value);
                hsl2.G(false);
                // Modulation multiplies D as it is, with no division by 360, so the stored value
                // acts as a plain factor.
                hsl2.D *= this.hueModulation.Value;
                hsl2.G(true);
                this.color = new Color?(YSC.O(hsl2));
            }
            if (this.hueOffset.HasValue)
            {
                YSC.XSC hsl3 = YSC.N(this.color.Value);
                hsl3.G(false);
                // Any wrap-around of D past one full turn is left to G(true) and YSC.O.
                hsl3.D += this.hueOffset.Value / 360.0;
                hsl3.G(true);
                this.color = new Color?(YSC.O(hsl3));
            }
            if (this.inverse.HasValue)
            {
                this.color = new Color?(XWC.Invert(this.color.Value));
            }
            if (this.inverseGamma.HasValue)
            {
                this.color = new Color?(XWC.ApplyInverseGamma(this.color.Value));
            }
            // Luminance, then its modulation, then its offset, always in that order. For example,
            // if F holds 0.4 and the stored values are 0.75 and 0.25, F becomes 0.4*0.75 = 0.3,
            // then 0.55.
            if (this.luminance.HasValue)
            {
                YSC.XSC hsl4 = YSC.N(this.color.Value);
                hsl4.G(false);
                hsl4.F = this.luminance.Value;
                hsl4.G(true);
                this.color = new Color?(YSC.O(hsl4));
            }
            if (this.luminanceModulation.HasValue)
            {
                YSC.XSC hsl5 = YSC.N(this.color.Value);
                hsl5.G(false);
                hsl5.F *= this.luminanceModulation.Value;
                hsl5.G(true);
                this.color = new Color?(YSC.O(hsl5));
            }
            if (this.luminanceOffset.HasValue)
            {
                YSC.XSC hsl6 = YSC.N(this.color.Value);
                hsl6.G(false);
                hsl6.F += this.luminanceOffset.Value;
                hsl6.G(true);
                this.color = new Color?(YSC.O(hsl6));
            }
            if (this.red.HasValue)
            {
                this.color = new Color?(Color.FromArgb(this.color.Value.A, (byte)YSC.R(255.0, this.red.Value, true), this.color.Value.G, this.color.Value.B));
            }
            if (this.redModulation.HasValue)
            {
                this.color = new Color?(Color.FromArgb(this.color.Value.A, (byte)YSC.R((double)this.color.Value.R, this.redModulation.Value, true), this.color.Value.G, this.color.Value.B));
            }
            if (this.redOffset.HasValue)
            {
                this.color = new Color?(Color.FromArgb(this.color.Value.A, (byte)YSC.S((double)this.color.Value.R, this.redOffset.Value, true), this.color.Value.G, this.color.Value.B));
            }
            // Saturation follows the same set, multiply, add pattern on E as luminance does on F.
            if (this.saturation.HasValue)
            {
                YSC.XSC hsl7 = YSC.N(this.color.Value);
                hsl7.G(false);
                hsl7.E = this.saturation.Value;
                hsl7.G(true);
                this.color = new Color?(YSC.O(hsl7));
            }
            if (this.saturationModulation.HasValue)
            {
                YSC.XSC hsl8 = YSC.N(this.color.Value);
                hsl8.G(false);
                hsl8.E *= this.saturationModulation.Value;
                hsl8.G(true);
                this.color = new Color?(YSC.O(hsl8));
            }
            if (this.saturationOffset.HasValue)
            {
                YSC.XSC hsl9 = YSC.N(this.color.Value);
                hsl9.G(false);
                hsl9.E += this.saturationOffset.Value;
                hsl9.G(true);
                this.color = new Color?(YSC.O(hsl9));
            }
            // Shade and tint come after all channel and HSL edits, so they act on the
            // already-adjusted color.
            if (this.shade.HasValue)
            {
                this.color = new Color?(XWC.ApplyShade(this.color.Value, this.shade.Value));
            }
            if (this.tint.HasValue)
            {
                this.color = new Color?(XWC.ApplyTint(this.color.Value, this.tint.Value));
            }
            // Alpha is handled last and passes false as the third argument to YSC.R and YSC.S,
            // where every color channel passes true.
            if (this.alpha.HasValue)
            {
                this.color = new Color?(Color.FromArgb((byte)YSC.R(255.0, this.alpha.Value, false), this.color.Value.R, this.color.Value.G, this.color.Value.B));
            }
            if (this.alphaModulation.HasValue)
            {
                this.color = new Color?(Color.FromArgb((byte)YSC.R((double)this.color.Value.A, this.alphaModulation.Value, false), this.color.Value.R, this.color.Value.G, this.color.Value.B));
            }
            if (this.alphaOffset.HasValue)
            {
                this.color = new Color?(Color.FromArgb((byte)YSC.S((double)this.color.Value.A, this.alphaOffset.Value, false), this.color.Value.R, this.color.Value.G, this.color.Value.B));
            }
            return this.color;
        }

        /// <summary>
        /// Same order as the public chain but with no scheme color branch, since this element type
        /// is handled without one. An empty element leaves the object unchanged.
        /// </summary>
        private void IB(Color2Type colorSource)
        {
            if (colorSource == null)
            {
                return;
            }
            if (colorSource.SystemColor != null)
            {
                this.color = NXC.H((SystemColorValues)colorSource.SystemColor.Val);
                this.ReadTransforms(colorSource.SystemColor);
                return;
            }
            if (colorSource.PresetColor != null)
            {
                this.color = NXC.I((PresetColorValues)colorSource.PresetColor.Val);
                this.ReadTransforms(colorSource.PresetColor);
                return;
            }
            if (colorSource.RgbColorModelHex != null)
            {
                this.color = new Color?(NXC.J(colorSource.RgbColorModelHex));
                this.ReadTransforms(colorSource.RgbColorModelHex);
                return;
            }
            if (colorSource.RgbColorModelPercentage != null)
            {
                this.color = new Color?(NXC.J(colorSource.RgbColorModelPercentage));
                this.ReadTransforms(colorSource.RgbColorModelPercentage);
                return;
            }
            if (colorSource.HslColor != null)
            {
                this.color = new Color?(NXC.J(colorSource.HslColor));
                this.ReadTransforms(colorSource.HslColor);
            }
        }

        /// <summary>
        /// Makes one WPF stop per gradient stop that resolves to a color. Stops with no color are
        /// dropped, not replaced. With no stops left, it returns null, so HB falls back to a solid
        /// brush. The last linear or path child decides the brush type. Without either, the result
        /// is null.
        /// </summary>
        private System.Windows.Media.Brush CreateGradientBrush(CTC theme, Rect bounds, double rotation)
        {
            GradientStopCollection gradientStopCollection = new GradientStopCollection();
            if (this.gradientFill.GradientStopList != null)
            {
                foreach (GradientStop stop in this.gradientFill.GradientStopList)
                {
                    // Each stop starts from a fresh copy of this object, so stops do not share
                    // transforms or colors with each other. Each one still inherits the parent's
                    // base color and transforms.
                    XWC stopColor = this.FB();
                    stopColor.IB(stop);
                    // GB resolves the stop against the theme on yet another copy, which leaves
                    // stopColor itself unchanged.
                    Color? color = stopColor.GB(theme);
                    if (color.HasValue)
                    {
                        System.Windows.Media.GradientStop mediaStop = new System.Windows.Media.GradientStop();
                        mediaStop.Color = color.Value;
                        // The stop position goes through YSC.E to become the WPF offset. The value
                        // is read without a null check, so each stop is expected to carry a
                        // position.
                        mediaStop.Offset = YSC.E(stop.Position.Value);
                        gradientStopCollection.Add(mediaStop);
                    }
                }
            }
            // The zero check comes before the brush type is chosen, so CreateLinearGradientBrush
            // and CreatePathGradientBrush always get at least one stop from here.
            if (gradientStopCollection.Count == 0)
            {
                return null;
            }
            System.Windows.Media.Brush brush = null;
            // Every child is checked and a later match replaces an earlier brush, so when several
            // are present the last one wins.
            foreach (OpenXmlElement element in this.gradientFill.Elements())
            {
                LinearGradientFill linearGradientFill;
                if ((linearGradientFill = (element as LinearGradientFill)) != null)
                {
                    brush = this.CreateLinearGradientBrush(linearGradientFill, gradientStopCollection, bounds, rotation);
                }
                else
                {
                    PathGradientFill pathGradientFill;
                    if ((pathGradientFill = (element as PathGradientFill)) != null)
                    {
                        brush = this.CreatePathGradientBrush(pathGradientFill, gradientStopCollection, bounds, rotation);
                    }
                }
            }
            return brush;
        }

        /// <summary>
        /// Works out the gradient angle, adds the shape rotation when allowed, then places the
        /// start and end points. Non-empty bounds give absolute coordinates inside them. Empty
        /// bounds give coordinates relative to the painted element's bounding box.
        /// </summary>
        private System.Windows.Media.Brush CreateLinearGradientBrush(LinearGradientFill linearFill, GradientStopCollection stops, Rect bounds, double rotation)
        {
            System.Windows.Media.Brush result = null;
            // The flag defaults to true, so the shape rotation applies unless the gradient fill
            // explicitly turns it off.
            bool rotateWithShape = true;
            if (this.gradientFill.RotateWithShape != null)
            {
                rotateWithShape = this.gradientFill.RotateWithShape.Value;
            }
            if (linearFill != null)
            {
                // A missing angle counts as 0. The value goes through YSC.D before being compared
                // with degree amounts below.
                double angle = YSC.D((linearFill.Angle != null && linearFill.Angle.HasValue) ? linearFill.Angle.Value : 0);
                // Only a positive rotation is added, with a single wrap. For example, an angle of
                // 300 plus a rotation of 90 gives 390, which becomes 30.
                if (rotateWithShape && rotation > 0.0)
                {
                    angle = ((angle + rotation >= 360.0) ? (angle + rotation - 360.0) : (angle + rotation));
                }
                double startX;
                double startY;
                double endX;
                double endY;
                BrushMappingMode mappingMode = BrushMappingMode.Absolute;
                // Bounds decide the mapping mode. With bounds, YSC.K also receives the width and
                // height, and its outputs are scaled into the rectangle.
                if (!bounds.IsEmpty)
                {
                    YSC.K(angle, bounds.Width, bounds.Height, out startX, out startY, out endX, out endY);
                    // Turns YSC.K's fractions into absolute points. For example, with X=10,
                    // Width=100 and a start fraction of 0.25, startX becomes 35.
                    startX = bounds.X + startX * bounds.Width;
                    startY = bounds.Y + startY * bounds.Height;
                    endX = bounds.X + endX * bounds.Width;
                    endY = bounds.Y + endY * bounds.Height;
                }
                else
                {
                    // Without bounds, the points from YSC.K are used as they are, and
                    // RelativeToBoundingBox maps them over whatever area the brush paints.
                    YSC.K(angle, out startX, out startY, out endX, out endY);
                    mappingMode = BrushMappingMode.RelativeToBoundingBox;
                }
                result = new LinearGradientBrush(stops, new Point(startX, startY), new Point(endX, endY));
                ((LinearGradientBrush)result).MappingMode = mappingMode;
            }
            return result;
        }

        /// <summary>
        /// A circle path with a fill-to rectangle becomes a radial brush centred on the rectangle's
        /// left/top point. Rectangle and shape paths become a solid brush of the first stop's
        /// color. Any other case returns null, including a circle without a fill-to rectangle, and
        /// HB then falls back to a solid brush of this object's own color.
        /// </summary>
        private System.Windows.Media.Brush CreatePathGradientBrush(PathGradientFill pathFill, GradientStopCollection stops, Rect bounds, double rotation)
        {
            System.Windows.Media.Brush result = null;
            bool rotateWithShape = true;
            if (this.gradientFill.RotateWithShape != null)
            {
                rotateWithShape = this.gradientFill.RotateWithShape.Value;
            }
            if (pathFill != null && pathFill.Path.HasValue)
            {
                // This block returns only when a fill-to rectangle is present. Otherwise control
                // falls through to the rectangle and shape checks, which do not match Circle, and
                // the result is null.
                if (pathFill.Path.Value == PathShadeValues.Circle)
                {
                    RadialGradientBrush radialGradientBrush = new RadialGradientBrush(stops);
                    // Only the left and top edges are read. They become the centre, so the right
                    // and bottom values stay at 1.0. A missing edge counts as 0.
                    if (pathFill.FillToRectangle != null)
                    {
                        double centerX = 0.0;
                        double centerY = 0.0;
                        double right = 1.0;
                        double bottom = 1.0;
                        if (pathFill.FillToRectangle.Left != null)
                        {
                            centerX = YSC.E(pathFill.FillToRectangle.Left.Value);
                        }
                        if (pathFill.FillToRectangle.Top != null)
                        {
                            centerY = YSC.E(pathFill.FillToRectangle.Top.Value);
                        }
                        // Turns the centre around the middle of the unit square by the rotation in
                        // degrees. For example, a centre of (1, 0.5) turned by 90 moves to (0.5,
                        // 1).
                        if (rotateWithShape && rotation > 0.0)
                        {
                            double rotatedX = Math.Cos(rotation * 3.1415926535897931 / 180.0) * (centerX - 0.5) - Math.Sin(rotation * 3.1415926535897931 / 180.0) * (centerY - 0.5) + 0.5;
                            double rotatedY = Math.Sin(rotation * 3.1415926535897931 / 180.0) * (centerX - 0.5) + Math.Cos(rotation * 3.1415926535897931 / 180.0) * (centerY - 0.5) + 0.5;
                            centerX = rotatedX;
                            centerY = rotatedY;
                        }
                        // Picks the farthest corner along each axis: the far edge (1.0) when the
                        // centre is in the near half, otherwise 0. For example, a centre of (0.8,
                        // 0.3) picks corner (0, 1).
                        double cornerX = (centerX <= right - centerX) ? right : 0.0;
                        double cornerY = (centerY <= bottom - centerY) ? bottom : 0.0;
                        // The distance to that farthest corner, so the circle reaches every
                        // corner. For (0.8, 0.3) to (0, 1) this is sqrt(0.64 + 0.49) ≈ 1.063. A
                        // centre of (0.5, 0.5) gives about 0.707.
                        double radiusX = Math.Sqrt(Math.Pow(Math.Abs(centerX - cornerX), 2.0) + Math.Pow(Math.Abs(centerY - cornerY), 2.0));
                        double radiusY = radiusX;
                        radialGradientBrush.Center = new Point(centerX, centerY);
                        radialGradientBrush.GradientOrigin = new Point(centerX, centerY);
                        // Both radii are set to the same value, so the radial brush's default
                        // relative mapping stretches the circle to the painted area's shape.
                        radialGradientBrush.RadiusX = (radialGradientBrush.RadiusY = Math.Max(radiusX, radiusY));
                        result = radialGradientBrush;
                        return result;
                    }
                }
                // Rectangle paths are drawn as a solid brush of the first stop's color, with the
                // other stops ignored.
                if (pathFill.Path.Value == PathShadeValues.Rectangle)
                {
                    if (stops.Count <= 0)
                    {
                        return result;
                    }
                    result = new SolidColorBrush(stops[0].Color);
                    return result;
                }
                else
                {
                    // Shape paths are handled like rectangle paths. Any other path value leaves
                    // the result null.
                    if (pathFill.Path.Value == PathShadeValues.Shape)
                    {
                        if (stops.Count > 0)
                        {
                            result = new SolidColorBrush(stops[0].Color);
                        }
                    }
                }
            }
            return result;
        }

        /// <summary>
        /// PhColor marks "no scheme color to look up". GB only asks the theme when this differs
        /// from it, and the IB overloads never replace an existing value with it.
        /// </summary>
        private SchemeColorValues schemeColor = SchemeColorValues.PhColor;

        /// <summary>
        /// The concrete base color. It stays null for a scheme-only or gradient-only source until
        /// GB fills it in on a copy. ApplyTransforms overwrites it in place.
        /// </summary>
        private Color? color;

        /// <summary>
        /// Set only by the GradientFill constructor and copied by reference in FB. When it is set,
        /// HB tries a gradient brush before the solid color.
        /// </summary>
        private GradientFill gradientFill;

        /// <summary>
        /// Numeric transforms: null means the element was absent. Otherwise the field holds the
        /// element's value after YSC.E, or after YSC.D for hue and hueOffset.
        /// </summary>
        private double? alpha;

        private double? alphaModulation;

        private double? alphaOffset;

        private double? blue;

        private double? blueModulation;

        private double? blueOffset;

        /// <summary>
        /// Flag transforms are only ever null or true. ApplyTransforms checks HasValue, not the
        /// value.
        /// </summary>
        private bool? complement;

        private bool? gamma;

        private bool? gray;

        private double? green;

        private double? greenModulation;

        private double? greenOffset;

        /// <summary>
        /// Applied before hueModulation and hueOffset, so those two work on this absolute hue when
        /// it is set.
        /// </summary>
        private double? hue;

        private double? hueModulation;

        private double? hueOffset;

        private bool? inverse;

        private bool? inverseGamma;

        private double? luminance;

        private double? luminanceModulation;

        private double? luminanceOffset;

        private double? red;

        private double? redModulation;

        private double? redOffset;

        private double? saturation;

        private double? saturationModulation;

        private double? saturationOffset;

        private double? shade;

        private double? tint;
    }
}
