namespace ImageGear.Display
{
    using System;
    using System.Runtime.InteropServices;
    using System.Globalization;
    using System.ComponentModel;

    //******************************************************************************
    // ImGearZoomInfo
    //
    // Horizontal and vertical zoom settings.
    // ******************************************************************************    
    [StructLayout(LayoutKind.Sequential), TypeConverter(typeof(ImGearZoomInfoConverter))]
    public struct ImGearZoomInfo : IImGearDisplayObject
    {
        /// <summary>
        /// ImGearZoomComponentInfo specifies zoom information for the component. 
        /// </summary>
        public ImGearZoomComponentInfo Horizontal;
        /// <summary>
        /// ImGearZoomComponentInfo specifies zoom information for the component. 
        /// </summary>
        public ImGearZoomComponentInfo Vertical;


        /// <summary>
        /// ImGearZoomInfo constructor. Initializes the horizontal and vertical zoom 
        /// values to the specified parameters.
        /// </summary>
        /// <param name="horizontalZoomValue">
        /// The initial value of the horizontal zoom.
        /// </param>
        /// <param name="verticalZoomValue">
        /// The initial value of the vertical zoom.
        /// </param>
        /// <param name="isHorizontalZoomFixed">
        /// Sets whether the horizontal zoom is fixed.
        /// </param>
        /// <param name="isVerticalZoomFixed">
        /// Sets whether the vertical zoom is fixed.
        /// </param>
        public ImGearZoomInfo(double horizontalZoomValue, double verticalZoomValue,
            bool isHorizontalZoomFixed, bool isVerticalZoomFixed)
        {
            // A struct constructor must assign every field. Setting each member of both components
            // covers them all.
            Horizontal.Value = horizontalZoomValue; 
            Horizontal.Fixed = isHorizontalZoomFixed;
            Vertical.Value = verticalZoomValue; 
            Vertical.Fixed = isVerticalZoomFixed;
        }

        /// <summary>
        /// Initializes ImGearZoomInfo to the default values.
        /// </summary>
        public void InitToDefault()
        {
            // Defaults are a zoom of 1.0 on both axes, with neither axis fixed.
            InitInternal(1.0, 1.0, false, false);
        }

        /// <summary>
        /// Sets ImGearZoomInfo to the values specified in the
        /// value parameter.
        /// </summary>
        /// <param name="value">
        /// An ImGearZoomInfo value to copy.
        /// </param>
        public void CopyFrom(IImGearDisplayObject value)
        {
            // Unboxing throws InvalidCastException unless value is a boxed ImGearZoomInfo.
            ImGearZoomInfo Obj = (ImGearZoomInfo)value;
            InitInternal(Obj.Horizontal.Value, Obj.Vertical.Value,
                Obj.Horizontal.Fixed, Obj.Vertical.Fixed);
        }

        private void InitInternal(double horZoomValue, double verZoomValue,
            bool isHorizZoomFixed, bool isVerZoomFixed)
        {
            Horizontal.Value = horZoomValue;
            Horizontal.Fixed = isHorizZoomFixed;
            Vertical.Value = verZoomValue;
            Vertical.Fixed = isVerZoomFixed;
        }
    }

    //******************************************************************************
    // ImGearZoomInfoConverter
    // 
    // This class converts ZoomInfo to and from strings.
    // ******************************************************************************   
    
    /// <summary>Converts ZoomInfo to and from string.</summary>

    public class ImGearZoomInfoConverter : TypeConverter
    {
        /// <summary>
        /// Separates the four fields in the text form produced by ConvertTo and read by
        /// ConvertFrom.
        /// </summary>
        const char separator = ';';

        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
        {
            if (sourceType == typeof(string))
                return true;

            return base.CanConvertFrom(context, sourceType);
        }

        public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
        {
            if (value is string)
            {
                string str = (string)value;

                // The text is "horizontal;vertical;horizontalFixed;verticalFixed", for example
                // "1.5;2;False;True". With fewer than four parts the indexing throws. Extra parts
                // are ignored.
                string[] words = str.Split(separator);
                int index = 0;
                double v1 = Convert.ToDouble(words[index++]);
                double v2 = Convert.ToDouble(words[index++]);
                bool v3 = Convert.ToBoolean(words[index++]);
                bool v4 = Convert.ToBoolean(words[index++]);

                ImGearZoomInfo ri = new ImGearZoomInfo(v1, v2, v3, v4);

                return (object)ri;
            }
            return base.ConvertFrom(context, culture, value);

        }

        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, Object value,
            Type destinationType)
        {
            if (destinationType == typeof(string))
            {
                ImGearZoomInfo ri = (ImGearZoomInfo)value;

                // Value.ToString uses the current culture too, which keeps this output matching
                // what ConvertFrom parses.
                return ri.Horizontal.Value.ToString()+ separator + ri.Vertical.Value.ToString() + separator +
                    ri.Horizontal.Fixed.ToString() + separator + ri.Vertical.Fixed.ToString();
            }
            return base.ConvertTo(context, culture, value, destinationType);
        }
    }
}
