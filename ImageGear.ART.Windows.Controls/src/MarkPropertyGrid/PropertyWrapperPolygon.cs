/*
 * Shows a polygon mark's border, fill, opacity and visibility in a property grid. The border
 * settings work on a cached border object, taken from the mark or created as black, width 1, solid
 * when the mark has none. That object is copied back to the mark only while a border is attached.
 * Turning the border off removes it from the mark, and turning it on reattaches the cache, so
 * edits made while it was off survive.
 */
using System.ComponentModel;

using ImageGear.Core;

using WPFColor = System.Windows.Media.Color;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid
{
    internal sealed class PropertyWrapperPolygon:ArtMarkPropertyWrapper
    {
        #region Fields
        private ImGearARTPolygon mark;
        #endregion
        #region Ctor
        public PropertyWrapperPolygon(ImGearARTMark mark)
        {
            this.mark = (ImGearARTPolygon)mark;
            MarkTypeName = "Polygon";
            border = this.mark.Border;
            if (border == null)
            {
                // This default gives the Border properties something to display and edit while the
                // polygon has no border; it is not attached until BorderVisible becomes true.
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
                border.Color = ToImGearColor(value);
                // A border that is hidden stays hidden: the new color is stored in the cache and
                // applied only when the border is shown again.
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
                // The same rule as for the color applies here: the style change reaches the mark
                // now only if it has a border.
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
                border.Width = value;
                // Example: border shown, width set to 3, so the mark gets a width-3 border at
                // once; with the border hidden, the 3 waits in the cache.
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
                // True exactly when the mark has a border object; there is no separate visibility
                // flag.
                return (mark.Border != null);
            }
            set
            {
                if (value == false)
                {
                    mark.Border = null;
                }
                else
                {
                    // This check makes setting true idempotent: an attached border is left as is
                    // rather than replaced by the cache.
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
        /// The 0 to 255 range is declared for the grid only, and the mark receives whatever value
        /// is set.
        /// </summary>
        [DisplayName("Opacity")]
        [MinMaxValue(0, 255)]
        [Category("General")]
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
