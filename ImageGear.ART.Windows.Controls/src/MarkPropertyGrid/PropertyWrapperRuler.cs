/*
 * Shows a ruler mark's line, measurement and label-font settings in a property grid. Most
 * properties pass straight through to the mark. MeasurementUnits is the exception: it maps the
 * mark's label text to an entry in a unit collection. When set, it uses the page's image
 * resolution to work out the scale values for the chosen unit. Each font style property toggles
 * one flag in the mark's combined style value and leaves the other flags as they were.
 */
using System;
using System.ComponentModel;
using System.Collections.Generic;

using ImageGear.Core;

using WPFColor = System.Windows.Media.Color;
using ImageGear.Display;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid
{
    internal sealed class PropertyWrapperRuler : ArtMarkPropertyWrapper
    {
        #region Fields
        private ImGearARTRuler mark;
        /// <summary>
        /// The page is held only for its image resolution, which is read each time a new
        /// measurement unit is set.
        /// </summary>
        private ImGearPage page;
        /// <summary>
        /// Built once per wrapper and indexed by unit alias; the MeasurementUnits getter relies on
        /// it to turn label text back into a unit.
        /// </summary>
        private MeasurementUnitCollection measurementUnits;
        #endregion

        #region Ctor
        public PropertyWrapperRuler(ImGearARTMark mark, ImGearPage page)
        {
            this.mark = (ImGearARTRuler)mark;
            MarkTypeName = "Ruler";
            this.page = page;
            measurementUnits = new MeasurementUnitCollection();
        }

        #endregion //Ctor

        #region Properties: General

        /// <summary>
        /// No DisplayName is given, so the grid shows Opacity under its own name; Width below is
        /// the same. The declared range applies to the grid editor only.
        /// </summary>
        [Category("General")]
        [MinMaxValue(0, 255)]
        public int Opacity
        {
            get
            {
                return mark.Opacity;
            }
            set
            {
                mark.Opacity = value;
                OnPropertyChanged();
            }
        }

        [Category("General")]
        [DisplayName("Color")]
        public WPFColor Color
        {
            get
            {
                // The conversion fixes alpha at 255, so the grid shows an opaque color while
                // translucency stays in Opacity.
                return ToWPFColor(mark.Color);
            }
            set
            {
                mark.Color = ToImGearColor(value);
                OnPropertyChanged();
            }
        }

        [Category("General")]
        [DisplayName("Style")]
        public ImGearARTPenStyle Style
        {
            get
            {
                return mark.Style;
            }
            set
            {
                mark.Style = value;
                OnPropertyChanged();
            }
        }

        [Category("General")]
        [MinMaxValue(0, 10)]
        public int Width
        {
            get
            {
                return mark.Width;
            }
            set
            {
                mark.Width = value;
                OnPropertyChanged();
            }
        }

        [Category("General")]
        [DisplayName("Visibility")]
        public bool Visibility
        {
            get
            {
                return mark.Visible;
            }
            set
            {
                mark.Visible = value;
                OnPropertyChanged();
            }
        }
        #endregion

        #region Properties: Ruler
        /// <summary>
        /// The start and end line lengths are separate values on the mark, each offered in the
        /// range 0 to 100.
        /// </summary>
        [Category("Ruler")]
        [DisplayName("Start Line Length")]
        [MinMaxValue(0, 100)]
        public int StartLineLength
        {
            get
            {
                return mark.StartLineLength;
            }
            set
            {
                mark.StartLineLength = value;
                OnPropertyChanged();
            }
        }

        [Category("Ruler")]
        [DisplayName("End Line Length")]
        [MinMaxValue(0, 100)]
        public int EndLineLength
        {
            get
            {
                return mark.EndLineLength;
            }
            set
            {
                mark.EndLineLength = value;
                OnPropertyChanged();
            }
        }

        [Category("Ruler")]
        [DisplayName("Measurement Units")]
        public MeasurementUnit MeasurementUnits
        {
            get
            {
                // The label is treated as a unit alias.
                string alias = mark.Label;
                // Every occurrence of "%d " is removed before the lookup. Example: a label "%d X"
                // is looked up as "X", and a label that is already "X" is looked up unchanged.
                alias = alias.Replace("%d ", "");
                try
                {
                    // The collection's indexer throws KeyNotFoundException for an alias it does
                    // not hold; the catch turns that into null instead of letting the grid see an
                    // exception.
                    return measurementUnits[alias];
                }
                catch (KeyNotFoundException)
                {
                    return null;
                }
            }
            set
            {
                // The label receives the bare alias, which the getter can look up directly because
                // there is nothing to strip.
                mark.Label = value.Alias;

                MeasurementUnitConverter mUnitConverter = new MeasurementUnitConverter();
                // Resolution comes from the page's image, so the same unit can give different
                // scale values on images with different resolutions.
                mUnitConverter.Resolution = page.DIB.ImageResolution;
                mUnitConverter.Unit = value;
                // Apply must run after Resolution and Unit are set, because the four aspect values
                // read next are the ones it computes from them.
                mUnitConverter.Apply();

                // Each axis gets its own numerator and denominator pair, copied from the converter
                // unchanged, so X and Y scales are set independently.
                mark.AspectNumeratorX = mUnitConverter.AspectNumeratorX;
                mark.AspectDenominatorX = mUnitConverter.AspectDenominatorX;
                mark.AspectNumeratorY = mUnitConverter.AspectNumeratorY;
                mark.AspectDenominatorY = mUnitConverter.AspectDenominatorY;
                // The empty-name notification makes the grid reread every value, including this
                // label-derived unit.
                OnPropertyChanged();
            }
        }

        [Category("Ruler")]
        [DisplayName("Precision")]
        [MinMaxValue(0, 10)]
        public int Precision
        {
            get
            {
                return mark.Precision;
            }
            set
            {
                mark.Precision = value;
                OnPropertyChanged();
            }
        }
        #endregion

        #region Properties: Font

        [Category("Font")]
        [DisplayName("Name")]
        public string FontName
        {
            get
            {
                return mark.FontName;
            }
            set
            {
                mark.FontName = value;
                OnPropertyChanged();
            }
        }

        /// <summary>
        /// The size is a float, so fractional sizes pass through to the mark unchanged.
        /// </summary>
        [Category("Font")]
        [DisplayName("Size")]
        public float FontSize
        {
            get
            {
                return mark.FontSize;
            }
            set
            {
                mark.FontSize = value;
                OnPropertyChanged();
            }
        }

        [Category("Font")]
        [DisplayName("Style, Bold")]
        public bool StyleBoldFont
        {
            get
            {
                // Masking keeps only the Bold bit, so this reports true whenever Bold is set,
                // whatever other style bits are on.
                return ((mark.FontStyleART & ImGearARTFontStyles.Bold) == ImGearARTFontStyles.Bold);
            }
            set
            {
                if (value)
                {
                    // OR adds Bold without touching the other flags; for example, Italic becomes
                    // Italic plus Bold.
                    mark.FontStyleART |= ImGearARTFontStyles.Bold;
                }
                else
                {
                    // AND with the complement clears only Bold; for example, Bold plus Underline
                    // becomes Underline.
                    mark.FontStyleART &= ~ImGearARTFontStyles.Bold;
                }
                OnPropertyChanged();
            }
        }

        [Category("Font")]
        [DisplayName("Style, Italic")]
        public bool StyleItalicFont
        {
            get
            {
                // This uses the same mask-and-compare test as Bold, applied to the Italic bit
                // alone.
                return ((mark.FontStyleART & ImGearARTFontStyles.Italic) == ImGearARTFontStyles.Italic);
            }
            set
            {
                if (value)
                {
                    mark.FontStyleART |= ImGearARTFontStyles.Italic;
                }
                else
                {
                    mark.FontStyleART &= ~ImGearARTFontStyles.Italic;
                }
                OnPropertyChanged();
            }
        }

        [Category("Font")]
        [DisplayName("Style, Underline")]
        public bool StyleUnderlineFont
        {
            get
            {
                // This uses the same mask-and-compare test, applied to the Underline bit; the
                // setter below adds or clears that single bit.
                return ((mark.FontStyleART & ImGearARTFontStyles.Underline) == ImGearARTFontStyles.Underline);
            }
            set
            {
                if (value)
                {
                    mark.FontStyleART |= ImGearARTFontStyles.Underline;
                }
                else
                {
                    mark.FontStyleART &= ~ImGearARTFontStyles.Underline;
                }
                OnPropertyChanged();
            }
        }
        #endregion

    }
}
