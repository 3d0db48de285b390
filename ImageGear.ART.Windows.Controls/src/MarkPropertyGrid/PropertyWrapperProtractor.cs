/*
 * Exposes a protractor mark's settings as grid properties grouped by category. Each getter reads
 * straight from the mark, so the grid shows its current state. Each setter writes the mark and
 * then raises OnPropertyChanged so listeners refresh. Attributes supply the display name, category
 * and, for numbers, a declared range.
 */
using System;
using ImageGear.Core;
using ImageGear.Display;
using ImageGear.Formats;
using ImageGear.Processing;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid
{
    internal sealed class PropertyWrapperProtractor : ArtMarkPropertyWrapper
    {
        /// <summary>
        /// The wrapped mark; every property reads and writes it directly, with no copy kept here.
        /// </summary>
        ImGearARTProtractor mark;

        public PropertyWrapperProtractor(ImGearARTMark mark)
        {
            // The cast throws InvalidCastException if the mark is not a protractor, so the caller
            // must pick this wrapper by mark type.
            this.mark = (ImGearARTProtractor)mark;
            MarkTypeName = "Protractor";
        }

        /// <summary>
        /// The range is declared through MinMaxValue for the grid; the setter passes any value
        /// through to the mark unchanged.
        /// </summary>
        [System.ComponentModel.Category("General")]
        [MinMaxValue(0, 255)]
        public int Opacity
        {
            get
            {
                return this.mark.Opacity;
            }
            set
            {
                mark.Opacity = value;
                OnPropertyChanged();
            }
        }
 
        [DisplayName("Color")]
        [System.ComponentModel.Category("General")]
        public System.Windows.Media.Color Color
        {
            get
            {
                // The mark stores an ImGear color, and ToWPFColor and ToImGearColor convert it in
                // each direction on every get and set.
                return ToWPFColor(mark.Color);
            }
            set
            {
                mark.Color = ToImGearColor(value);
                OnPropertyChanged();
            }
        }

        
        [DisplayName("Style")]
        [System.ComponentModel.Category("General")]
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

        /// <summary>
        /// Line width, declared as 0 to 10; any value set here goes to the mark as given.
        /// </summary>
        [System.ComponentModel.Category("General")]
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

        
        [DisplayName("Visibility")]
        [System.ComponentModel.Category("General")]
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
        
        /// <summary>
        /// Arc radius, declared as 0 to 100 and stored on the mark unchanged.
        /// </summary>
        [DisplayName("Arc Radius")]
        [System.ComponentModel.Category("Protractor")]
        [MinMaxValue(0, 100)]
        public int ArcRadius
        {
            get
            {
                return mark.ArcRadius;
            }
            set
            {
                mark.ArcRadius = value;
                OnPropertyChanged();
            }
        }

        /// <summary>
        /// The four aspect ratio properties map one to one onto the mark's numerator and
        /// denominator fields, each declared as 0 to 100; no ratio is computed here.
        /// </summary>
        [DisplayName("Aspect Denominator X")]
        [System.ComponentModel.Category("Aspect ratio")]
        [MinMaxValue(0, 100)]
        public int AspectDenominatorX
        {
            get
            {
                return mark.AspectDenominatorX;
            }
            set
            {
                mark.AspectDenominatorX = value;
                OnPropertyChanged();
            }
        }

        [DisplayName("Aspect Denominator Y")]
        [System.ComponentModel.Category("Aspect ratio")]
        [MinMaxValue(0, 100)]
        public int AspectDenominatorY
        {
            get
            {
                return mark.AspectDenominatorY;
            }
            set
            {
                mark.AspectDenominatorY = value;
                OnPropertyChanged();
            }
        }

        [DisplayName("Aspect Numerator X")]
        [System.ComponentModel.Category("Aspect ratio")]
        [MinMaxValue(0, 100)]
        public int AspectNumeratorX
        {
            get
            {
                return mark.AspectNumeratorX;
            }
            set
            {
                mark.AspectNumeratorX = value;
                OnPropertyChanged();
            }
        }

        [DisplayName("Aspect Numerator Y")]
        [System.ComponentModel.Category("Aspect ratio")]
        [MinMaxValue(0, 100)]
        public int AspectNumeratorY
        {
            get
            {
                return mark.AspectNumeratorY;
            }
            set
            {
                mark.AspectNumeratorY = value;
                OnPropertyChanged();
            }
        }

        /// <summary>
        /// Declared as 0 to 10 and passed to the mark's Precision as given.
        /// </summary>
        [DisplayName("Precision")]
        [System.ComponentModel.Category("Protractor")]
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

        
        [DisplayName("Name")]
        [System.ComponentModel.Category("Font")]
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
        /// Font size is a Single taken straight from the mark, with no declared range.
        /// </summary>
        [DisplayName("Size")]
        [System.ComponentModel.Category("Font")]
        public Single FontSize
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

        [DisplayName("Style, Bold")]
        [System.ComponentModel.Category("Font")]
        public bool StyleBoldFont
        {
            get
            {
                // Reads one flag out of the combined style bits, e.g. Bold | Italic masked with
                // Bold equals Bold, so this returns true while Italic stays untouched.
                return (mark.FontStyleART & ImGearARTFontStyles.Bold) == ImGearARTFontStyles.Bold;
            }
            // Setting true ORs the flag in. Setting false masks it out, clearing the bit.
            set
            {
                if (value)
                    mark.FontStyleART |= ImGearARTFontStyles.Bold;
                else
                    mark.FontStyleART &= ~ImGearARTFontStyles.Bold;

                OnPropertyChanged();
            }
        }

        [DisplayName("Style, Italic")]
        [System.ComponentModel.Category("Font")]
        public bool StyleItalicFont
        {
            get
            {
                return (mark.FontStyleART & ImGearARTFontStyles.Italic) == ImGearARTFontStyles.Italic;
            }
            // The italic setter uses the same OR and mask handling as bold.
            set
            {
                if (value)
                    mark.FontStyleART |= ImGearARTFontStyles.Italic;
                else
                    mark.FontStyleART &= ~ImGearARTFontStyles.Italic;

                OnPropertyChanged();
            }
        }

        [DisplayName("Style, Underline")]
        [System.ComponentModel.Category("Font")]
        public bool StyleUnderlineFont
        {
            get
            {
                return (mark.FontStyleART & ImGearARTFontStyles.Underline) == ImGearARTFontStyles.Underline;
            }
            // The underline setter uses the same OR and mask handling as bold.
            set
            {
                if (value)
                    mark.FontStyleART |= ImGearARTFontStyles.Underline;
                else
                    mark.FontStyleART &= ~ImGearARTFontStyles.Underline;

                OnPropertyChanged();
            }
        }
        
    }
}
