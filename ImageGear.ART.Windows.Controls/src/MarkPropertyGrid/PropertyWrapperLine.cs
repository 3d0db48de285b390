/*
 * Shows a line mark's drawing settings and its start and end heads in a property grid. Every
 * property reads and writes the wrapped mark directly, with no local copy. Each setter raises a
 * change notification for all properties after writing. MinMaxValue attributes declare the ranges
 * the grid offers: width 0 to 10, head length 0 to 100, and head angle 0 to 180.
 */
using System.ComponentModel;

using ImageGear.Core;

using WPFColor = System.Windows.Media.Color;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid
{
    internal sealed class PropertyWrapperLine:ArtMarkPropertyWrapper
    {
        #region Fields
        private ImGearARTLine mark;
        #endregion
        #region Ctor
        public PropertyWrapperLine(ImGearARTMark mark)
        {
            this.mark = (ImGearARTLine)mark;
            MarkTypeName = "Line";
        }
        #endregion //Ctor

        #region Properties: General
        /// <summary>
        /// No DisplayName is given, so the grid lists this under the property name itself, as it
        /// does for Width.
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
                // Values outside the declared range reach the mark unchanged, because the wrapper
                // does no clamping of its own.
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
                // The conversion reports an opaque color; how translucent the line is appears only
                // through Opacity.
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
                // This is kept separate from Color, so the heads can be filled differently from
                // the line stroke.
                return ToWPFColor(mark.HeadFillColor);
            }
            set
            {
                mark.HeadFillColor = ToImGearColor(value);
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
        [MinMaxValue(0,10)]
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

        #region Properties: Start Head
        /// <summary>
        /// The start and end heads use the same three settings. Both groups share the display names
        /// Length, Angle and Type, so only the category tells them apart in the grid.
        /// </summary>
        [Category("Start Point")]
        [DisplayName("Length")]
        [MinMaxValue(0, 100)]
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
        #endregion

        #region Properties: End Head
        /// <summary>
        /// This mirrors the start head group, with the same ranges, but reads and writes the mark's
        /// end-head values.
        /// </summary>
        [Category("End Point")]
        [DisplayName("Length")]
        [MinMaxValue(0, 100)]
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
