namespace A {
    using System.Windows;
    using System.Windows.Media;
    using System.Windows.Media.TextFormatting;

    /// <summary>
    /// Internal class that serves as the text run property for all inner text element.
    ///This class should be used to measure text element instead of TextRun because if we type anything in the editor TextRun style
    ///should not be applied.
    /// </summary>
    internal class EWC: TextRunProperties {
        private Brush BackgroundBrushField;
        private BaselineAlignment BaselineAlignClass;
        private System.Globalization.CultureInfo CultureInfoField;
        private double EmSizeClass;
        private Brush FontBrushField;
        private TextDecorationCollection FontDecorationClass;
        private Typeface FontTypefaceField;

        /// <summary>
        /// settings must not be null, because it is read before the attributes are checked. Every
        /// field gets its default first, so null attributes produce a complete default set.
        /// </summary>
        public EWC(AXC attributes, ZWC settings) {

            BackgroundBrushField = null;
            BaselineAlignClass = settings.Defaults.BaselineAlignment;
            CultureInfoField = System.Globalization.CultureInfo.CurrentUICulture;
            // The default size is 11 scaled by PXC.B.
            EmSizeClass = 11 * PXC.B;
            FontBrushField = Brushes.Black;
            FontDecorationClass = new TextDecorationCollection();
            FontTypefaceField = settings.Defaults.RegularTypeface;

            if (null == attributes) {
                return;
            }
            
            // S overwrites the referenced field only when the attribute is present, so any missing
            // attribute keeps the default set above.
            bool fontSizeChanged = attributes.S<double>(MMC.J, ref EmSizeClass);
            attributes.S<BaselineAlignment>(OMC.P, ref BaselineAlignClass);
            bool fontBrushChanged = attributes.S<Brush>(MMC.N, ref FontBrushField);
            attributes.S<TextDecorationCollection>(OMC.Q, ref FontDecorationClass);

            // A Typeface cannot be changed after it is built. The four font parts are therefore
            // collected separately and combined only if at least one was overridden.
            bool fontProperyChanged = false;
            FontFamily family = FontTypefaceField.FontFamily;
            FontStretch stretch = FontTypefaceField.Stretch;
            FontStyle style = FontTypefaceField.Style;
            FontWeight weight = FontTypefaceField.Weight;

            if (attributes.S<FontFamily>(MMC.I, ref family)) {
                fontProperyChanged = true;
            }
            if (attributes.S<FontStretch>(MMC.K, ref stretch)) {
                fontProperyChanged = true;
            }
            if (attributes.S<FontStyle>(MMC.L, ref style)) {
                fontProperyChanged = true;
            }
            if (attributes.S<FontWeight>(MMC.M, ref weight)) {
                fontProperyChanged = true;
            }

            if (fontProperyChanged) {
                // Any part that was not overridden is taken from the default regular typeface.
                FontTypefaceField = new Typeface(family, style, weight, stretch);
            }
        }
        
        /// <summary>
        /// Returns the background brush, which is used to fill the spaces behind the text. 
        /// </summary>
        public override Brush BackgroundBrush {
            // This is always null, so nothing is painted behind the text.
            get { return BackgroundBrushField; }
        }

        public override BaselineAlignment BaselineAlignment {
            get { return BaselineAlignClass; }
        }

        /// <summary>
        /// Returns the culture information estimating the writing system.
        /// </summary>
        public override System.Globalization.CultureInfo CultureInfo { 
            // The culture is captured when the object is built and does not follow later changes
            // to CurrentUICulture.
            get { return CultureInfoField; }
        }

        /// <summary>
        /// Returns the em size for the purpose of hinting. This em size affects the spacing between glyphs but not glyph sizes.
        /// </summary>
        public override double FontHintingEmSize {
            // Hinting and rendering use the same em size.
            get { return EmSizeClass; }
        }
        
        /// <summary>
        /// Returns the em size for the purpose of rendering glyphs, in device units.
        /// </summary>
        public override double FontRenderingEmSize {
            get { return EmSizeClass; }
        }

        /// <summary>
        /// Returns the foreground brush to use for the text. 
        /// </summary>
        public override Brush ForegroundBrush {
            get { return FontBrushField; }
        }

        /// <summary>
        /// Returns the decorations to apply to a run of text.
        /// </summary>
        public override TextDecorationCollection TextDecorations {
            get { return FontDecorationClass; }
        }

        /// <summary>
        /// Returns the collection of text effects that are applied to the run of text.
        /// </summary>
        public override TextEffectCollection TextEffects {
            // There are never any text effects.
            get { return null; }
        }

        /// <summary>
        /// Returns the typeface valid for the run.
        /// </summary>
        public override Typeface Typeface {
            get { return FontTypefaceField; }
        }
    }
    /// <summary>
    /// Internal use container for the metrics of a formatted text line.
    /// </summary>
    internal class FWC {
        /// <summary>
        /// This class is a snapshot of one formatted line's metrics. The first four values come
        /// from the caller and the rest are read from the TextLine.
        /// </summary>
        private double ActualBaselineField;
        private double TextTopField;
        private double UnderlinePositionField;
        private double UnderlineThicknessField;
        private TextRunProperties PropertiesLsField;
        private double BaselineField;
        private double MarkerBaselineField;
        private double MarkerHeightField;
        private double TextBaselineField;
        private double TextHeightField;

        /// <summary>
        /// textLine must not be null. Its metrics are copied here, so later layout changes do not
        /// update this object. properties is kept by reference.
        /// </summary>
        public FWC(double actualBaseline, double textTop, double underlinePosition, double underlineThickness, TextLine textLine, TextRunProperties properties) {
            ActualBaseline = actualBaseline;
            TextTop = textTop;
            UnderlinePosition = underlinePosition;
            UnderlineThickness = underlineThickness;
            
            // This is the run properties object the line was measured with.
            Properties = properties;
            Baseline = textLine.Baseline;
            MarkerBaseline = textLine.MarkerBaseline;
            MarkerHeight = textLine.MarkerHeight;
            TextBaseline = textLine.TextBaseline;
            TextHeight = textLine.TextHeight;
        }

        public double ActualBaseline {
            get { return this.ActualBaselineField; }
            private set { this.ActualBaselineField = value; }
        }

        public double TextTop {
            get { return TextTopField; }
            private set { TextTopField = value; }
        }

        public double UnderlinePosition {
            get { return UnderlinePositionField; }
            private set { UnderlinePositionField = value; }
        }

        public double UnderlineThickness {
            get { return UnderlineThicknessField; }
            private set { UnderlineThicknessField = value; }
        }

        public TextRunProperties Properties {
            get { return PropertiesLsField; }
            private set { PropertiesLsField = value; }
        }

        public double Baseline {
            get { return BaselineField; }
            private set { BaselineField = value; }
        }

        public double MarkerBaseline {
            get { return MarkerBaselineField; }
            private set { MarkerBaselineField = value; }
        }

        public double MarkerHeight {
            get { return MarkerHeightField; }
            private set { MarkerHeightField = value; }
        }

        public double TextBaseline {
            get { return TextBaselineField; }
            private set { TextBaselineField = value; }
        }

        public double TextHeight {
            get { return TextHeightField; }
            private set { TextHeightField = value; }
        }
    }
}
