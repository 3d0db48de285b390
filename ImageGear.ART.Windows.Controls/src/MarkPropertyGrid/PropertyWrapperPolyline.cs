/*
 * Shows a polyline mark's stroke, closed state and start and end heads in a property grid. Each
 * property reads or writes the wrapped mark directly and then notifies that all properties may
 * have changed. Declared ranges are width 0 to 20, head length 0 to 100 and head angle 0 to 180.
 * Unlike the shape wrappers, it keeps no cached state besides the mark itself.
 */
using System.ComponentModel;

using ImageGear.Core;

using WPFColor = System.Windows.Media.Color;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid
{
    internal sealed class PropertyWrapperPolyline:ArtMarkPropertyWrapper
    {
        #region Fields
        private ImGearARTPolyline mark;
        #endregion
        #region Ctor
        public PropertyWrapperPolyline(ImGearARTMark mark)
        {
            this.mark = (ImGearARTPolyline)mark;
            MarkTypeName = "Polyline";
        }
        #endregion //Ctor

        #region Properties

        /// <summary>
        /// Without a DisplayName, the grid shows the property's own name, Opacity; Width and Closed
        /// work the same way.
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
                // The color goes to the grid at full alpha, whatever the mark's opacity.
                return ToWPFColor(mark.Color);
            }
            set
            {
                mark.Color = ToImGearColor(value);
                OnPropertyChanged();
            }
        }

        [Category("General")]
        [DisplayName("Head Fill Color")]
        public WPFColor HeadFillColor
        {
            get
            {
                return ToWPFColor(mark.HeadFillColor);
            }
            set
            {
                mark.HeadFillColor = ToImGearColor(value);
                OnPropertyChanged();
            }
        }

        [DisplayName("Style")]
        [Category("General")]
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
        /// The declared width range here is 0 to 20, wider than the 0 to 10 used by the line and
        /// ruler wrappers; the setter does not enforce it.
        /// </summary>
        [Category("General")]
        [MinMaxValue(0, 20)]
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


        /// <summary>
        /// Maps directly to the mark's IsClosed flag; toggling it leaves the points and head
        /// settings untouched in this wrapper.
        /// </summary>
        [Category("General")]
        public bool Closed
        {
            get
            {
                return mark.IsClosed;
            }
            set
            {
                mark.IsClosed = value;
                OnPropertyChanged();
            }
        }


        /// <summary>
        /// The start and end groups use identical display names (Length, Angle, Type), so the
        /// category is what separates them in the grid.
        /// </summary>
        [Category("Start Point")]
        [MinMaxValue(0, 100)]
        [DisplayName("Length")]
        public int StartLength
        {
            get
            {
                return mark.StartHeadLength;
            }
            set
            {
                mark.StartHeadLength = value;
                OnPropertyChanged();
            }
        }


        [Category("Start Point")]
        [DisplayName("Angle")]
        [MinMaxValue(0, 180)]
        public int StartAngle
        {
            get
            {
                return mark.StartHeadAngle;
            }
            set
            {
                mark.StartHeadAngle = value;
                OnPropertyChanged();
            }
        }


        [Category("Start Point")]
        [DisplayName("Type")]
        public ImGearARTLineHeadType StartType
        {
            get
            {
                return mark.StartHeadType;
            }
            set
            {
                mark.StartHeadType = value;
                OnPropertyChanged();
            }
        }


        /// <summary>
        /// This mirrors the start head settings with the same ranges, but reads and writes the
        /// end-head values.
        /// </summary>
        [MinMaxValue(0, 100)]
        [Category("End Point")]
        [DisplayName("Length")]
        public int EndLength
        {
            get
            {
                return mark.EndHeadLength;
            }
            set
            {
                mark.EndHeadLength = value;
                OnPropertyChanged();
            }
        }


        [Category("End Point")]
        [DisplayName("Angle")]
        [MinMaxValue(0, 180)]
        public int EndAngle
        {
            get
            {
                return mark.EndHeadAngle;
            }
            set
            {
                mark.EndHeadAngle = value;
                OnPropertyChanged();
            }
        }


        [Category("End Point")]
        [DisplayName("Type")]
        public ImGearARTLineHeadType EndType
        {
            get
            {
                return mark.EndHeadType;
            }
            set
            {
                mark.EndHeadType = value;
                OnPropertyChanged();
            }
        }


        #endregion 
    }
}
