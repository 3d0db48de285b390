/*
 * Holds horizontal and vertical scroll bar settings, and converts one axis's settings to and from
 * a comma-separated string. ImGearScrollInfo resets both axes to zero range, position and page
 * with automatic scroll bars, and it can copy from another ImGearScrollInfo. The converter reads
 * and writes five fields in the order Min, Max, Page, Pos, Mode.
 */
namespace ImageGear.Display
{
    using System;
    using System.Runtime.InteropServices;
    using System.Globalization;
    using System.ComponentModel;

    [StructLayout(LayoutKind.Sequential)]
    public struct ImGearScrollInfo: IImGearDisplayObject
    {
        /// <summary>
        /// ImGearScrollComponentInfo specifies scrolling information for the component.
        /// </summary>
        public ImGearScrollComponentInfo Horizontal;
        /// <summary>
        /// ImGearScrollComponentInfo specifies scrolling information for the component.
        /// </summary>
        public ImGearScrollComponentInfo Vertical;
		
        //*****************************************************************************
        // Function: 	InitToDefault
        //
        // Description:	Sets all of the values to default. 
        //
        //**************************************************************************     
        public void InitToDefault()
        {
            Horizontal.Max = Horizontal.Min = Horizontal.Pos =  Horizontal.Page = 0;
            Horizontal.Mode = ImGearScrollBarModes.SCROLLBAR_AUTO;

            Vertical.Max = Vertical.Min = Vertical.Pos = Vertical.Page = 0;
            Vertical.Mode = ImGearScrollBarModes.SCROLLBAR_AUTO;
        }

		
        //*****************************************************************************
        // Function: 	CopyFrom
        //
        // Description:	Copy from another ImGearScrollInfo.. 
        //
        //**************************************************************************     
        public void CopyFrom(IImGearDisplayObject value)
        {
            // The value is unboxed, so a display object of any other type throws; both axes are
            // then replaced whole by the source's.
            ImGearScrollInfo OtherScrollInfo =(ImGearScrollInfo)value;

            InitToDefault();

            Horizontal = OtherScrollInfo.Horizontal;
            Vertical = OtherScrollInfo.Vertical;
        }
    }

    public class ImGearScrollComponentInfoConverter : TypeConverter
    {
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

                   // Input such as "0,100,10,25,SCROLLBAR_AUTO" gives Min 0, Max 100, Page 10, Pos
                   // 25 and the named mode; fewer than five parts throws when words runs out, and
                   // any parts after the fifth are ignored.
                   string[] words = str.Split(',');

                   ImGearScrollComponentInfo ri = new ImGearScrollComponentInfo();

                   int index = 0;

                   // Convert.ToInt32 parses with the current culture, not with the culture
                   // argument.
                   ri.Min = Convert.ToInt32(words[index++]);
                   ri.Max = Convert.ToInt32(words[index++]);
                   ri.Page = Convert.ToInt32(words[index++]);
                   ri.Pos = Convert.ToInt32(words[index++]);
                   // The mode text is parsed by the type converter that TypeDescriptor returns for
                   // ImGearScrollBarModes.
                   ri.Mode =(ImGearScrollBarModes)(TypeDescriptor.GetConverter(typeof(ImGearScrollBarModes)).ConvertFrom(words[index++]));

                   return ri;
            }
            return base.ConvertFrom(context, culture, value);

        }

         public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, Object value,
            Type destinationType)
        {
            if (destinationType == typeof(string))
            {
                ImGearScrollComponentInfo ri = (ImGearScrollComponentInfo)value;

                // Writes the fields in the same order that ConvertFrom reads them, with the mode
                // written as its ToString text.
                return ri.Min.ToString() + "," + ri.Max.ToString()+ ","+ ri.Page.ToString() + "," + ri.Pos.ToString() + "," + 
                    ri.Mode.ToString();
            }
            return base.ConvertTo(context, culture, value, destinationType);
        }

    }
}
