/*
 * A TypeConverter that turns an ImGearPageDisplay into a semicolon-separated list of KEY:value
 * pairs and back. ConvertTo writes only the settings that differ from a freshly constructed
 * ImGearPageDisplay, plus each rectangle that is not all zeros, flattened as SECTION-FIELD:number
 * pairs. ConvertFrom starts from those same defaults, applies each pair it recognises and ignores
 * the rest, then scans the whole string again once per rectangle section. Enum values travel as
 * their names and the background colour as #rrggbb hex.
 */
namespace ImageGear.Display
{
    using ImageGear.Core;
    using System;
    using System.ComponentModel;
    using System.Globalization;

    public class ImGearPageDisplayConverter : TypeConverter
    {
        /// <summary>
        /// These are key names of the serialized form. ConvertFrom and ConvertTo spell the same
        /// strings as literals, so a rename must change both.
        /// </summary>
        private struct DisplayKeys
        {
            public const string ANTIALIAS_METHOD = "ANTIALIAS-METHOD";
            public const string ANTIALIAS_THRESHOLD = "ANTIALIAS-THRESHOLD";
            public const string BACKGROUND_MODE = "BACKGROUND-MODE";
            public const string BACKGROUND_COLOR = "BACKGROUND-COLOR";
            public const string ORIENTATION = "ORIENTATION";
        }

        private void ConvertStringToBackColor(IImGearRGBQuad pBackColor, string value)
        {
            // Only the #rrggbb form is read: characters 1-2, 3-4 and 5-6 are the red, green and
            // blue hex pairs, so #ff8000 gives 255, 128, 0. A value not starting with # leaves the
            // colour as it was.
            if (value[0] == '#')
            {
                string str;
                str = value.Substring(1, 2);
                pBackColor.Red = (byte)int.Parse(str, NumberStyles.HexNumber);
                str = value.Substring(3, 2);
                pBackColor.Green = (byte)int.Parse(str, NumberStyles.HexNumber);
                str = value.Substring(5, 2);
                pBackColor.Blue = (byte)int.Parse(str, NumberStyles.HexNumber);
            }
        }

        /// <summary>
        /// Strings are the only extra source type; any other type is left to the base
        /// TypeConverter.
        /// </summary>
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
        {
            if (sourceType == typeof(string))
            {
                return true;
            }
            return base.CanConvertFrom(context, sourceType);
        }

        private static string ConvertBackColorToString(IImGearRGBQuad pBackColor)
        {
            // Each channel is written as two lower-case hex digits, so 255, 128, 0 becomes
            // #ff8000. Reserved is not written.
            string str = string.Format("#{0:x2}{1:x2}{2:x2}", pBackColor.Red, pBackColor.Green, pBackColor.Blue);
            return str;
        }

        private ImGearRectangle ConvertStringToRect(string section, string value)
        {
            int left;
            int top;
            int width;
            int height;
            // Reads every pair in the full string, splits its key on '-', and keeps only pairs
            // whose prefix equals section. For section CLIPRECT, 'CLIPRECT-LEFT:10' sets left to
            // 10, while ANTIALIAS-METHOD fails the prefix test. Fields that are not present stay
            // 0.
            string[] strArray = value.Split(new char[] { ';' });
            left = top = width = height = 0;
            foreach (string str in strArray)
            {
                string[] strArray2 = str.Split(new char[] { ':' });
                // Pairs without a colon are skipped, and text after a second colon is dropped
                // because only the first two pieces are read.
                if (strArray2.Length >= 2)
                {
                    string name = strArray2[0].Trim();
                    string propValue = strArray2[1].Trim();
                    string[] strArray3 = name.Split(new char[] { '-' });
                    if (strArray3.Length >= 2)
                    {
                        string str4 = strArray3[0];
                        string str5 = strArray3[1];
                        if (str4 == section)
                        {
                            switch (str5)
                            {
                                case "LEFT":
                                    // Convert.ToInt32 throws FormatException on non-numeric text,
                                    // which aborts the whole conversion.
                                    left = Convert.ToInt32(propValue);
                                    break;

                                case "TOP":
                                    top = Convert.ToInt32(propValue);
                                    break;

                                case "WIDTH":
                                    width = Convert.ToInt32(propValue);
                                    break;

                                case "HEIGHT":
                                    height = Convert.ToInt32(propValue);
                                    break;
                            }
                        }
                    }
                }
            }
            return new ImGearRectangle(left, top, width, height);
        }

        public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
        {
            if (value is string)
            {
                // Parsing starts from defaults, so keys absent from the string keep their default
                // values, matching how ConvertTo omits defaults.
                ImGearPageDisplay structure = new ImGearPageDisplay();
                string[] strArray = ((string)value).Split(new char[] { ';' });
                foreach (string str in strArray)
                {
                    string[] strArray2 = str.Split(new char[] { ':' });
                    if (strArray2.Length >= 2)
                    {
                        string name = strArray2[0].Trim();
                        string propValue = strArray2[1].Trim();
                        // Keys are matched exactly and case-sensitively. Unknown keys, including
                        // the rectangle pairs, fall through without effect.
                        switch (name)
                        {
                            case "ANTIALIAS-METHOD":
                                // Enum names are parsed through the type's converter from
                                // TypeDescriptor, which accepts the names ConvertTo writes by
                                // concatenation.
                                structure.AntiAliasing.Method = (ImGearAliasModes)TypeDescriptor.GetConverter(typeof(ImGearAliasModes)).ConvertFrom(propValue);
                                break;

                            case "ANTIALIAS-THRESHOLD":
                                structure.AntiAliasing.Threshold = Convert.ToInt32(propValue);
                                break;

                            case "BACKGROUND-MODE":
                                structure.Background.Mode = (ImGearBackgroundModes)TypeDescriptor.GetConverter(typeof(ImGearBackgroundModes)).ConvertFrom(propValue);
                                break;

                            case "BACKGROUND-COLOR":
                                this.ConvertStringToBackColor(structure.Background.Color, propValue);
                                break;

                            case "ORIENTATION":
                                structure.Orientation.Value = (ImGearOrientationModes)TypeDescriptor.GetConverter(typeof(ImGearOrientationModes)).ConvertFrom(propValue);
                                break;

                            case "ALIGNH":
                                structure.Layout.Alignment.Horizontal = (ImGearAlignmentHModes)TypeDescriptor.GetConverter(typeof(ImGearAlignmentHModes)).ConvertFrom(propValue);
                                break;

                            case "ALIGNV":
                                structure.Layout.Alignment.Vertical = (ImGearAlignmentVModes)TypeDescriptor.GetConverter(typeof(ImGearAlignmentVModes)).ConvertFrom(propValue);
                                break;

                            case "ASPECT-FIXED":
                                structure.Layout.AspectRatio.Fixed = Convert.ToBoolean(propValue);
                                break;

                            case "ASPECT-VALUE":
                                structure.Layout.AspectRatio.Value = Convert.ToDouble(propValue);
                                break;

                            case "FITMODE":
                                structure.Layout.FitMode = (ImGearFitModes)TypeDescriptor.GetConverter(typeof(ImGearFitModes)).ConvertFrom(propValue);
                                break;
                        }
                    }
                }
                // Rectangles are parsed last from the full original string, one pass per section,
                // and copied into the layout's existing rectangle objects.
                structure.Layout.ClipRect.CopyFrom(this.ConvertStringToRect("CLIPRECT", (string)value));
                structure.Layout.DeviceRect.CopyFrom(this.ConvertStringToRect("DEVICERECT", (string)value));
                structure.Layout.ImageRect.CopyFrom(this.ConvertStringToRect("IMAGERECT", (string)value));
                return structure;
            }
            return base.ConvertFrom(context, culture, value);
        }

        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
        {
            if (destinationType == typeof(string))
            {
                // The value must be an ImGearPageDisplay. The fresh instance supplies the default
                // that each setting is compared against.
                ImGearPageDisplay display = (ImGearPageDisplay)value;
                ImGearPageDisplay display2 = new ImGearPageDisplay();
                string str = "";
                if (display.AntiAliasing.Method != display2.AntiAliasing.Method)
                {
                    // Each changed setting appends KEY:value followed by a semicolon. String
                    // concatenation writes enums by name and numbers in the current culture.
                    str = str + "ANTIALIAS-METHOD:" + display.AntiAliasing.Method + ";";
                }
                if (display.AntiAliasing.Threshold != display2.AntiAliasing.Threshold)
                {
                    str = str + "ANTIALIAS-THRESHOLD:" + display.AntiAliasing.Threshold + ";";
                }
                if (display.Background.Mode != display2.Background.Mode)
                {
                    str = str + "BACKGROUND-MODE:" + display.Background.Mode + ";";
                }
                if (!this.IsSameColor(display.Background.Color, display2.Background.Color))
                {
                    str = str + "BACKGROUND-COLOR:" + ConvertBackColorToString(display.Background.Color) + ";";
                }
                if (display.Orientation.Value != display2.Orientation.Value)
                {
                    str = str + "ORIENTATION:" + display.Orientation.Value + ";";
                }
                if (display.Layout.Alignment.Horizontal != display2.Layout.Alignment.Horizontal)
                {
                    str = str + "ALIGNH:" + display.Layout.Alignment.Horizontal + ";";
                }
                if (display.Layout.Alignment.Vertical != display2.Layout.Alignment.Vertical)
                {
                    str = str + "ALIGNV:" + display.Layout.Alignment.Vertical + ";";
                }
                if (display.Layout.AspectRatio.Fixed != display2.Layout.AspectRatio.Fixed)
                {
                    str = str + "ASPECT-FIXED:" + display.Layout.AspectRatio.Fixed + ";";
                }
                if (display.Layout.AspectRatio.Value != display2.Layout.AspectRatio.Value)
                {
                    str = str + "ASPECT-VALUE:" + display.Layout.AspectRatio.Value + ";";
                }
                if (display.Layout.FitMode != display2.Layout.FitMode)
                {
                    str = str + "FITMODE:" + display.Layout.FitMode + ";";
                }
                // A rectangle is written when any of its fields is non-zero, without comparing it
                // to the default instance.
                if (!this.IsEmptyRect(display.Layout.ClipRect))
                {
                    str = str + ConvertRectToString("CLIPRECT", display.Layout.ClipRect) + ";";
                }
                if (!this.IsEmptyRect(display.Layout.DeviceRect))
                {
                    str = str + ConvertRectToString("DEVICERECT", display.Layout.DeviceRect) + ";";
                }
                if (!this.IsEmptyRect(display.Layout.ImageRect))
                {
                    str = str + ConvertRectToString("IMAGERECT", display.Layout.ImageRect) + ";";
                }
                // Drops the final separator; when every setting is at its default, the result is
                // the empty string.
                if (str.EndsWith(";"))
                {
                    str = str.Remove(str.Length - 1, 1);
                }
                return str;
            }
            return base.ConvertTo(context, culture, value, destinationType);
        }

        private static string ConvertRectToString(string section, IImGearRectangle pRect)
        {
            string str;
            // For section CLIPRECT and a rectangle of 1, 2, 3, 4, this yields
            // CLIPRECT-LEFT:1;CLIPRECT-TOP:2;CLIPRECT-WIDTH:3;CLIPRECT-HEIGHT:4, which
            // ConvertStringToRect reads back.
            object[] args = new object[] { 
                section, "-LEFT:", pRect.Left, ";", section, "-TOP:", pRect.Top, ";", section, "-WIDTH:", pRect.Width, 
                ";", section, "-HEIGHT:", pRect.Height
             };
            str = string.Concat(args);
            return str;
        }

        /// <summary>
        /// True when red, green and blue match; Reserved is not compared.
        /// </summary>
        private bool IsSameColor(IImGearRGBQuad color1, IImGearRGBQuad color2)
        {
            return (color1.Red == color2.Red) && (color1.Green == color2.Green) && (color1.Blue == color2.Blue);
        }

        private bool IsEmptyRect(IImGearRectangle rect)
        {
            // An all-zero rectangle is left out of the string, and parsing a string without it
            // gives zeros again.
            return (rect.Left == 0) && (rect.Top == 0) && (rect.Width == 0) && (rect.Height == 0);
        }

        /// <summary>
        /// Layout key names and rectangle section prefixes; the same strings appear as literals in
        /// the conversion code.
        /// </summary>
        private struct LayoutKeys
        {
            public const string ALIGNH = "ALIGNH";
            public const string ALIGNV = "ALIGNV";
            public const string ASPECT_FIXED = "ASPECT-FIXED";
            public const string ASPECT_VALUE = "ASPECT-VALUE";
            public const string FITMODE = "FITMODE";
            public const string CLIPRECT = "CLIPRECT";
            public const string DEVICERECT = "DEVICERECT";
            public const string IMAGERECT = "IMAGERECT";
        }

        /// <summary>
        /// These are the field suffixes that follow SECTION- in rectangle keys.
        /// </summary>
        private struct RectKeys
        {
            public const string LEFT = "LEFT";
            public const string TOP = "TOP";
            public const string WIDTH = "WIDTH";
            public const string HEIGHT = "HEIGHT";
        }
    }
}
