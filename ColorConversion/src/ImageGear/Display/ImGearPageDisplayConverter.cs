/*
 * Converts an ImGearPageDisplay to and from a string of "NAME: value" entries separated by
 * semicolons. Writing emits only the settings that differ from a new default ImGearPageDisplay,
 * and rectangles only when not all four parts are zero. Reading starts from a default instance,
 * applies each known entry and then rebuilds the three rectangles from their prefixed entries.
 * Enum values go through their TypeDescriptor converters and numbers through Convert.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Globalization;

namespace ImageGear.Display {

    /// <summary>
    /// Type converter used by designers and property grids to edit page display settings as text.
    /// </summary>
    public class ImGearPageDisplayConverter : System.ComponentModel.TypeConverter {
        
        public ImGearPageDisplayConverter() : base() {
        }

        public override bool CanConvertFrom(System.ComponentModel.ITypeDescriptorContext context, Type sourceType) {
            if (sourceType == typeof(string)) {
                return true;
            }
            return base.CanConvertFrom(context, sourceType);
        }

        public override object ConvertFrom(System.ComponentModel.ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value) {
            if (value is string) {
                string strValue = (string)value;
                // Entries are split on ';' and then on ':'. Text after a second colon in an entry
                // is dropped, and entries with no colon are skipped.
                string[] attribs = strValue.Split(';');

                // first we just convert the simple attributes.
                ImGearPageDisplay pd = new ImGearPageDisplay();
                for (int i = 0; i < attribs.Length; i++) {
                    string[] entry = attribs[i].Split(':');
                    if (entry.Length >= 2) {
                        string name = entry[0].Trim();
                        string val = entry[1].Trim();
                        // Unknown names and the rectangle keys such as CLIPRECT-LEFT fall through
                        // here; the rectangles are read afterward.
                        switch (name) {
                            case "ANTIALIAS-METHOD":
                                // Enum values are parsed by name through the enum's type
                                // converter, matching the names ConvertTo writes.
                                pd.AntiAliasing.Method = (ImGearAliasModes)TypeDescriptor.GetConverter(typeof(ImGearAliasModes)).ConvertFrom(val);
                                break;
                            case "ANTIALIAS-THRESHOLD":
                                pd.AntiAliasing.Threshold = Convert.ToInt32(val);
                                break;
                            case "BACKGROUND-MODE":
                                pd.Background.Mode = (ImGearBackgroundModes)TypeDescriptor.GetConverter(typeof(ImGearBackgroundModes)).ConvertFrom(val);
                                break;
                            case "BACKGROUND-COLOR":
                                // Changes the color object already on the new display rather than
                                // assigning a new one.
                                this.StringtoColor(pd.Background.Color, val);
                                break;
                            case "ORIENTATION":
                                pd.Orientation.Value = (ImageGear.Core.ImGearOrientationModes)TypeDescriptor.GetConverter(typeof(ImageGear.Core.ImGearOrientationModes)).ConvertFrom(val);
                                break;
                            case "ALIGNH":
                                pd.Layout.Alignment.Horizontal = (ImGearAlignmentHModes)TypeDescriptor.GetConverter(typeof(ImGearAlignmentHModes)).ConvertFrom(val);
                                break;
                            case "ALIGNV":
                                pd.Layout.Alignment.Vertical = (ImGearAlignmentVModes)TypeDescriptor.GetConverter(typeof(ImGearAlignmentVModes)).ConvertFrom(val);
                                break;
                            case "ASPECT-FIXED":
                                pd.Layout.AspectRatio.Fixed = Convert.ToBoolean(val);
                                break;
                            case "ASPECT-VALUE":
                                pd.Layout.AspectRatio.Value = Convert.ToDouble(val);
                                break;
                            case "FITMODE":
                                pd.Layout.FitMode = (ImGearFitModes)TypeDescriptor.GetConverter(typeof(ImGearFitModes)).ConvertFrom(val);
                                break;
                        }
                    }
                }

                // now we manually extract the rectangles.
                pd.Layout.ClipRect.CopyFrom(this.StringtoRectangle("CLIPRECT", (string)value));
                pd.Layout.DeviceRect.CopyFrom(this.StringtoRectangle("DEVICERECT", (string)value));
                pd.Layout.ImageRect.CopyFrom(this.StringtoRectangle("IMAGERECT", (string)value));

                return pd;
            }
            return base.ConvertFrom(context, culture, value);
        }

        /// <summary>
        /// Only a display that differs from the defaults produces text; an all-default display
        /// produces an empty string.
        /// </summary>
        public override object ConvertTo(System.ComponentModel.ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destinationType) {
            if (destinationType == typeof(string)) {
                // remove unchanged values.
                ImGearPageDisplay pd = (ImGearPageDisplay)value;
                // A new instance supplies the default values each setting is compared against.
                ImGearPageDisplay defpd = new ImGearPageDisplay();
                string result = "";

                if (pd.AntiAliasing.Method != defpd.AntiAliasing.Method)
                    result = result + "ANTIALIAS-METHOD: " + pd.AntiAliasing.Method + "; ";
                if (pd.AntiAliasing.Threshold != defpd.AntiAliasing.Threshold)
                    result = result + "ANTIALIAS-THRESHOLD: " + pd.AntiAliasing.Threshold + "; ";
                if (pd.Background.Mode != defpd.Background.Mode)
                    result = result + "BACKGROUND-MODE: " + pd.Background.Mode + "; ";
                if (!this.IsEqual(pd.Background.Color, defpd.Background.Color))
                    result = result + "BACKGROUND-COLOR: " + this.ColorToString(pd.Background.Color) + "; ";
                if (pd.Orientation.Value != defpd.Orientation.Value)
                    result = result + "ORIENTATION: " + pd.Orientation.Value + "; ";
                if (pd.Layout.Alignment.Horizontal != defpd.Layout.Alignment.Horizontal)
                    result = result + "ALIGNH: " + pd.Layout.Alignment.Horizontal + "; ";
                if (pd.Layout.Alignment.Vertical != defpd.Layout.Alignment.Vertical)
                    result = result + "ALIGNV: " + pd.Layout.Alignment.Vertical + "; ";
                if (pd.Layout.AspectRatio.Fixed != defpd.Layout.AspectRatio.Fixed)
                    result = result + "ASPECT-FIXED: " + pd.Layout.AspectRatio.Fixed + "; ";
                if (pd.Layout.AspectRatio.Value != defpd.Layout.AspectRatio.Value)
                    result = result + "ASPECT-VALUE: " + pd.Layout.AspectRatio.Value + "; ";
                if (pd.Layout.FitMode != defpd.Layout.FitMode)
                    result = result + "FITMODE: " + pd.Layout.FitMode + "; ";
                // IsEqual with one argument is true only for a rectangle whose four parts are all
                // zero, so such rectangles are not written.
                if (!this.IsEqual(pd.Layout.ClipRect)) {
                    result = result + this.RectangleToString("CLIPRECT", pd.Layout.ClipRect) + "; ";
                }
                if (!this.IsEqual(pd.Layout.DeviceRect)) {
                    result = result + this.RectangleToString("DEVICERECT", pd.Layout.DeviceRect) + "; ";
                }
                if (!this.IsEqual(pd.Layout.ImageRect)) {
                    result = result + this.RectangleToString("IMAGERECT", pd.Layout.ImageRect) + "; ";
                }

                // Each entry ends in "; ", so the final separator is cut off.
                if (result.EndsWith("; ")) {
                    result = result.Remove((result.Length - 2), 2);
                }

                return result;
            }
            return base.ConvertTo(context, culture, value, destinationType);
        }

        /// <summary>
        /// Writes four prefixed entries: prefix CLIPRECT with left 1 and width 5 gives
        /// "CLIPRECT-LEFT: 1; CLIPRECT-TOP: ...; CLIPRECT-WIDTH: 5; CLIPRECT-HEIGHT: ...".
        /// </summary>
        private string RectangleToString(string prefix, ImageGear.Core.IImGearRectangle rect) {
            string result;
            result = prefix + "-LEFT: " + rect.Left + "; " +
                     prefix + "-TOP: " + rect.Top + "; " +
                     prefix + "-WIDTH: " + rect.Width + "; " +
                     prefix + "-HEIGHT: " + rect.Height;
            return result;
        }

        /// <summary>
        /// These constants mirror the key literals that the switch statements spell out directly.
        /// </summary>
        private struct AttrNames {
            public const string AntialiasMethod = "ANTIALIAS-METHOD";
            public const string AntialiasThreshold = "ANTIALIAS-THRESHOLD";
            public const string BackgroundMode = "BACKGROUND-MODE";
            public const string BackgroundColor = "BACKGROUND-COLOR";
            public const string Orientation = "ORIENTATION";
        }

        private struct LayoutAttrNames {
            public const string AlignH = "ALIGNH";
            public const string AlignV = "ALIGNV";
            public const string AspectFixed = "ASPECT-FIXED";
            public const string AspectValue = "ASPECT-VALUE";
            public const string FitMode = "FITMODE";
            public const string ClipRect = "CLIPRECT";
            public const string DeviceRect = "DEVICERECT";
            public const string ImageRect = "IMAGERECT";
        }

        private struct RectAttrNames {
            public const string Left = "LEFT";
            public const string Top = "TOP";
            public const string Width = "WIDTH";
            public const string Height = "HEIGHT";
        }

        /// <summary>
        /// Collects LEFT, TOP, WIDTH and HEIGHT for one prefix. A later duplicate entry overwrites
        /// an earlier one.
        /// </summary>
        private ImageGear.Core.ImGearRectangle StringtoRectangle(string prefix, string attribs) {
            string[] attribs2 = attribs.Split(';');

            int left = 0;
            int top = 0;
            int width = 0;
            int height = 0;
            for (int i = 0; i < attribs2.Length; i++) {
                string[] entry = attribs2[i].Split(':');
                if (entry.Length >= 2) {
                    string name = entry[0].Trim();
                    string val = entry[1].Trim();
                    // "CLIPRECT-LEFT" splits into "CLIPRECT" and "LEFT". Keys like
                    // "ANTIALIAS-METHOD" split too but never match a rectangle prefix.
                    string[] entryname = name.Split('-');
                    if (entryname.Length >= 2) {
                        string rect = entryname[0];
                        string rectAttrib = entryname[1];
                        if (rect == prefix) {
                            switch (rectAttrib) {
                                case "LEFT":
                                    left = Convert.ToInt32(val);
                                    break;
                                case "TOP":
                                    top = Convert.ToInt32(val);
                                    break;
                                case "WIDTH":
                                    width = Convert.ToInt32(val);
                                    break;
                                case "HEIGHT":
                                    height = Convert.ToInt32(val);
                                    break;
                            }
                        }
                    }
                }
            }
            return new ImageGear.Core.ImGearRectangle(left, top, width, height);
        }

        /// <summary>
        /// Writes two lowercase hex digits each for red, green and blue with no alpha: red 255,
        /// green 128, blue 0 becomes "#ff8000".
        /// </summary>
        private string ColorToString(ImageGear.Core.IImGearRGBQuad color) {
            string result = String.Format("#{0:x2}{1:x2}{2:x2}", color.Red, color.Green, color.Blue);
            return result;
        }

        /// <summary>
        /// Acts only on values starting with '#' and reads the three hex pairs that follow, so
        /// "#ff8000" sets red 255, green 128 and blue 0. Any other text leaves the color unchanged.
        /// </summary>
        private void StringtoColor(ImageGear.Core.IImGearRGBQuad color, string val) {
            if (val[0] == '#') {
                string part = val.Substring(1, 2);
                color.Red = (byte)Int32.Parse(part, System.Globalization.NumberStyles.HexNumber);
                part = val.Substring(3, 2);
                color.Green = (byte)Int32.Parse(part, System.Globalization.NumberStyles.HexNumber);
                part = val.Substring(5, 2);
                color.Blue = (byte)Int32.Parse(part, System.Globalization.NumberStyles.HexNumber);
            }
        }

        /// <summary>
        /// Compares red, green and blue only; alpha is ignored.
        /// </summary>
        private bool IsEqual(ImageGear.Core.IImGearRGBQuad color1, ImageGear.Core.IImGearRGBQuad color2) {
            return ((color1.Red == color2.Red) && (color1.Green == color2.Green) && (color1.Blue == color2.Blue));
        }

        private bool IsEqual(ImageGear.Core.IImGearRectangle rect1) {
            return ((rect1.Left == 0) && (rect1.Top == 0) && (rect1.Width == 0) && (rect1.Height == 0));
        }
    }

}
