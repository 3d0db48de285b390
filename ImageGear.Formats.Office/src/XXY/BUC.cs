namespace XXY
{
    using System.Diagnostics.CodeAnalysis;
    using System.Windows;
    using System.Windows.Media;
    using System.Windows.Media.TextFormatting;

    /// <summary>
    /// Run data.
    /// </summary>
    internal class BUC : TextRunProperties
    {
        #region Private fields

        private Brush background;

        private BaselineAlignment baseline;

        private System.Globalization.CultureInfo cultureInfo;

        private double emSize;

        private Brush foreground;

        private TextDecorationCollection textDecorations;

        private Typeface typeface;

        private RTC typographyProperties;

        #endregion

        /// <summary>
        /// Initializes a new instance of the <see cref="BUC"/> class.
        /// </summary>
        /// <param name="props">Passed Run properties.</param>
        /// <param name="inherits">Inherited properties.</param>
        [SuppressMessage("Microsoft.Performance", "CA1805:DoNotInitializeUnnecessarily", Justification = "Initialization is necessary to avoid VS warning as error.")]
        public BUC(VQC props, UVC inherits)
        {
            // Every field gets its default before the null check, because a null props returns
            // early and the run must still be fully usable. The size starts at 11 scaled by YSC.B.
            this.background = null;
            this.baseline = inherits.Defaults.BaselineAlignment;
            this.cultureInfo = System.Globalization.CultureInfo.CurrentUICulture;
            this.emSize = 11 * YSC.B;
            this.foreground = Brushes.Black;
            this.textDecorations = new TextDecorationCollection();
            this.typeface = inherits.Defaults.RegularTypeface;
            this.typographyProperties = null;

            if (props == null)
            {
                return;
            }

            // The run-level size key wins. The paragraph key is tried only when that key is
            // missing and the style object is exactly ParagraphProperties; GetType equality means
            // a subclass does not match.
            if (!props.Z(NopiTextElement.FontSizeProperty, ref this.emSize))
            {
                if (props.OpenXmlStyle != null)
                {
                    if (props.OpenXmlStyle.GetType() == typeof(DocumentFormat.OpenXml.Wordprocessing.ParagraphProperties))
                    {
                        props.Z(YPC.OB, ref this.emSize);
                    }
                }
            }

            props.Z(NopiRunElement.BaselineAlignmentProperty, ref this.baseline);
            bool colorFound = props.Z(NopiTextElement.ForegroundProperty, ref this.foreground);

            bool decorationsFound = props.Z(NopiRunElement.TextDecorationsProperty, ref this.textDecorations);
            bool typefaceFound = false;
            // Each typeface part starts from the default typeface, so any part that props does not
            // set keeps its default when the typeface is rebuilt.
            System.Windows.Media.FontFamily family = this.typeface.FontFamily;
            System.Windows.FontStretch stretch = this.typeface.Stretch;
            System.Windows.FontStyle style = this.typeface.Style;
            System.Windows.FontWeight weight = this.typeface.Weight;

            // Family follows the same rule as size: the run key first, the paragraph key only for
            // an exact ParagraphProperties style.
            if (props.Z(NopiTextElement.FontFamilyProperty, ref family))
            {
                typefaceFound = true;
            }
            else if (props.OpenXmlStyle != null)
            {
                if (props.OpenXmlStyle.GetType() == typeof(DocumentFormat.OpenXml.Wordprocessing.ParagraphProperties))
                {
                    var ff = props.Z(YPC.NB, ref family);
                    if (ff)
                    {
                        typefaceFound = true;
                    }
                }
            }

            if (props.Z(NopiTextElement.FontStretchProperty, ref stretch))
            {
                typefaceFound = true;
            }

            if (props.Z(NopiTextElement.FontStyleProperty, ref style))
            {
                typefaceFound = true;
            }

            if (props.Z(NopiTextElement.FontWeightProperty, ref weight))
            {
                typefaceFound = true;
            }

            // A new Typeface is built only when at least one part was found; otherwise the default
            // instance is kept as is.
            if (typefaceFound)
            {
                this.typeface = new System.Windows.Media.Typeface(family, style, weight, stretch);
            }

            // The typography object is kept only when X reports something found; otherwise the
            // field stays null and the getter falls back to the base value.
            RTC typographyProps = new RTC();
            bool typographyPropsFound = typographyProps.X(props);
            if (typographyPropsFound)
            {
                this.typographyProperties = typographyProps;
            }
        }

        /// <summary>
        /// Gets a transparent background color for the run text.
        /// </summary>
        public override Brush BackgroundBrush
        {
            get { return this.background; }
        }

        /// <summary>
        /// Gets a baseline alignment for the run.
        /// </summary>
        public override BaselineAlignment BaselineAlignment
        {
            get { return this.baseline; }
        }

        /// <summary>
        /// Gets a culture of the Run text.
        /// </summary>
        public override System.Globalization.CultureInfo CultureInfo
        {
            get { return this.cultureInfo; }
        }

        /// <summary>
        /// Gets the font em size used to determine the advance width and height of the glyphs.
        /// </summary>
        public override double FontHintingEmSize
        {
            // Hinting and rendering sizes are always the same value.
            get { return this.emSize; }
        }

        /// <summary>
        /// Gets the font em size used to evaluate measurement-related text formatting properties.
        /// </summary>
        public override double FontRenderingEmSize
        {
            get { return this.emSize; }
        }

        /// <summary>
        /// Gets foreground color of the Run text.
        /// </summary>
        public override Brush ForegroundBrush
        {
            get { return this.foreground; }
        }

        /// <summary>
        /// Gets a text decoration effect applied to the run’s text.
        /// </summary>
        public override TextDecorationCollection TextDecorations
        {
            get { return this.textDecorations; }
        }

        /// <summary>
        /// Gets a text effect applied to the run’s text.
        /// </summary>
        public override System.Windows.Media.TextEffectCollection TextEffects
        {
            get { return null; }
        }

        /// <summary>
        /// Gets a typeface collection of the run text.
        /// </summary>
        public override System.Windows.Media.Typeface Typeface
        {
            get { return this.typeface; }
        }

        /// <summary>
        /// Gets a typography properties for rich rendering of Open Type fonts.
        /// </summary>
        public override System.Windows.Media.TextFormatting.TextRunTypographyProperties TypographyProperties
        {
            get
            {
                // Null here means no typography settings were found in props, so the base
                // implementation answers.
                var el = this.typographyProperties;
                return el ?? base.TypographyProperties;
            }
        }
    }
}
