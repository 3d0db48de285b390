/*
 * Shows a rectangle mark's border, fill, opacity and visibility in a property grid. Border color,
 * style and width are edited on a cached border object. The constructor takes that object from the
 * mark or, when the mark has none, builds a black, width-1, solid one. The cache is handed to the
 * mark only while a border is attached. BorderVisible detaches the border by setting it to null
 * and reattaches the cache when turned back on.
 */
using System.ComponentModel;

using ImageGear.Core;

using WPFColor = System.Windows.Media.Color;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid
{
    internal sealed class PropertyWrapperRectangle:ArtMarkPropertyWrapper
    {
        #region Fields
        private ImGearARTRectangle mark;
        #endregion
        #region Ctor
        public PropertyWrapperRectangle(ImGearARTMark rectangle)
        {
            this.mark = (ImGearARTRectangle)rectangle;
            MarkTypeName = "Rectangle";
            border = mark.Border;
            if (border == null)
            {
                // This default lets the grid show and edit border settings while the rectangle has
                // no border; the mark receives it only when BorderVisible is set true.
                border = new ImGearARTBorder(new ImGearRGBQuad(0, 0, 0), 1, ImGearARTPenStyle.SOLID);
            }
        }
        #endregion //Ctor

        #region Properties

        // Borders
        [DisplayName("Color")]
        [Category("Border")]
        public WPFColor BorderColor
        {
            get
            {
                return ToWPFColor(border.Color);
            }
            set
            {
                border.Color = ToImGearColor(value);
                // Skipping the write-back while the border is detached keeps it hidden; the color
                // change is held in the cache until the border is shown.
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
                // Example: with the border hidden, setting width 4 only updates the cache;
                // enabling visibility then attaches a width-4 border.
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
                // Visibility here is simply whether a border object is attached to the mark.
                return (mark.Border != null);
            }
            set
            {
                // Setting false discards the mark's border but keeps the cache, so no settings are
                // lost by hiding it.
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
        /// MinMaxValue declares 0 to 255 for the grid editor; the setter forwards any value as
        /// given.
        /// </summary>
        [Category("General")]
        [DisplayName("Opacity")]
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
