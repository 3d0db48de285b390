/*
 * Shows an ellipse mark's border, fill, opacity and visibility in a property grid. Border edits go
 * to a cached border object. The constructor takes that object from the mark or, if the mark has
 * none, creates a black, width-1, solid one. The cache is written to the mark only while the
 * border is shown. Hiding the border clears it on the mark, and showing it again reattaches the
 * cache, so edits made while it was hidden are kept.
 */
using System.ComponentModel;

using ImageGear.Core;

using WPFColor = System.Windows.Media.Color;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid
{
    internal sealed class PropertyWrapperEllipse:ArtMarkPropertyWrapper
    {
        #region Fields
        private ImGearARTEllipse mark;
        #endregion
        #region Ctor
        public PropertyWrapperEllipse(ImGearARTMark ellipse)
        {
            this.mark = (ImGearARTEllipse)ellipse;
            MarkTypeName = "Ellipse";
            border = mark.Border;
            if (border == null)
            {
                // This default exists so the Border properties have values to show and edit while
                // the mark has no border; the mark does not receive it until BorderVisible is set
                // true.
                border = new ImGearARTBorder(new ImGearRGBQuad(0, 0, 0), 1, ImGearARTPenStyle.SOLID);
            }
        }
        #endregion //Ctor

        #region Properties

        [Category("Border")]
        [DisplayName("Color")]
        public WPFColor BorderColor
        {
            get
            {
                return ToWPFColor(border.Color);
            }
            set
            {
                // The write-back is skipped while the border is hidden, so changing the color does
                // not make a hidden border reappear.
                border.Color = ToImGearColor(value);
                if (mark.Border != null)
                {
                    mark.Border = border;
                }
                OnPropertyChanged();
            }
        }

        [Category("Border")]
        [DisplayName("Style")]
        public ImGearARTPenStyle BorderStyle
        {
            get
            {
                return border.Style;
            }
            set
            {
                border.Style = value;
                if (mark.Border != null)
                {
                    mark.Border = border;
                }
                OnPropertyChanged();
            }
        }

        /// <summary>
        /// MinMaxValue declares 0 to 10 as the range the grid offers; the setter itself passes any
        /// value on unchanged.
        /// </summary>
        [Category("Border")]
        [DisplayName("Width")]
        [MinMaxValue(0, 10)]
        public int BorderWidth
        {
            get
            {
                return border.Width;
            }
            set
            {
                border.Width = value;
                if (mark.Border != null)
                {
                    mark.Border = border;
                }
                OnPropertyChanged();
            }
        }

        [Category("Border")]
        [DisplayName("Visibility")]
        public bool BorderVisible
        {
            get
            {
                // Visibility is derived from whether the mark currently has a border, not from a
                // separate flag.
                return (mark.Border != null);
            }
            set
            {
                // Example: with the border hidden, setting Width to 5 changes only the cache, and
                // setting this to true then attaches a width-5 border. Setting true while a border
                // is already attached changes nothing.
                if (value == false)
                {
                    mark.Border = null;
                }
                else
                {
                    if (mark.Border == null)
                    {
                        mark.Border = border;
                    }
                }
                OnPropertyChanged();
            }
        }

        // General
        [Category("General")]
        [DisplayName("Fill Color")]
        public WPFColor FillColor
        {
            get
            {
                return ToWPFColor(mark.FillColor);
            }
            set
            {
                mark.FillColor = ToImGearColor(value);
                OnPropertyChanged();
            }
        }

        /// <summary>
        /// The 0 to 255 range is declared for the grid editor only; this setter does no clamping.
        /// </summary>
        [DisplayName("Opacity")]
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
}
}
