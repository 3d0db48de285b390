/*
 * Converts values read from annotation XML into ImageGear ART types: hex colors, integers, fill
 * and back styles, pen and line-end styles, text alignment and orientation, ruler scale, and
 * base64 raster data. Most enum conversions switch on the enum's ToString() text, so renaming an
 * XML enum member sends it to that method's fallback value. The measurement table is one static
 * instance shared by every ApplyRulerScale call.
 */
using System;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.ART.NotateXpress.Xml;
using ImageGear.ART;
using ImageGear.Display;

namespace App.Annotations
{
	class NotateConverter
	{
        static MeasurementTable measurementTable = new MeasurementTable();

		// RGB
		internal static IImGearRGBQuad ParseHexColor(string hex)
		{
			// Reads three two-digit hex pairs as red, green and blue: "FF8000" gives 255, 128, 0.
			// A string shorter than six characters throws ArgumentOutOfRangeException, non-hex
			// digits throw FormatException, and characters after the sixth are ignored.
			ImGearRGBQuad color = new ImGearRGBQuad();
			System.Globalization.NumberStyles styles = System.Globalization.NumberStyles.HexNumber;
			color.Red = byte.Parse(hex.Substring(0, 2), styles);
			color.Green = byte.Parse(hex.Substring(2, 2), styles);
			color.Blue = byte.Parse(hex.Substring(4, 2), styles);
			return color;
		}

		internal static ImGearARTBorder CreateBorder(string color, string width)
		{
			ImGearARTBorder border = new ImGearARTBorder(ParseHexColor(color), ParseIntOrDefault(width));
			return border;
		}


        internal static int ParseIntOrDefault(string text)
		{
			// int.TryParse writes 0 whenever parsing fails, so null or non-numeric text returns 0.
			int x = 1;
			bool y = int.TryParse(text, out x);
			return x;
		}

		internal static int GetBackStyleAlpha(ImageGear.ART.NotateXpress.Xml.BackStyle style)
		{
			// Only Translucent maps to 127; every other value, matched or not, yields 255.
			switch (style.ToString())
			{
				case "Opaque":
					return 255;
				case "Translucent":
					return 127;
				case "Transparent":
					return 255;
			}
			return 255;
		}


		internal static int GetPenFillAlpha(ImageGear.ART.NotateXpress.Xml.PenFillStyle style)
		{
			// Opaque gives 255, Translucent and Invert give 127, and any other style gives 0.
			switch (style.ToString())
			{
				case "Opaque":
					return 255;
				case "Translucent":
					return 127;
				case "Invert":
					return 127;
			}
			return 0;
		}

        internal static ImageGear.Core.ImGearRasterPage LoadRasterPageFromBase64(string data, string key)
        {
            // Invalid base64 throws FormatException here. The decoded bytes go through
            // TextDecryptor.B with the key, are passed to XB on a stream built over a buffer of
            // the same length, and that stream is read by ImGearFileFormats.D; the cast throws
            // InvalidCastException if the result is not a raster page.
            byte[] bytes = System.Convert.FromBase64String(data);
            TextDecryptor.B(bytes, key);

            byte[] buffer = new byte[bytes.Length];
            DataStream stream = DataStream.CC(buffer);
            stream.XB(bytes, 0, bytes.Length);
            stream.PB = 0L;

            ImageGear.Core.ImGearRasterPage page = (ImageGear.Core.ImGearRasterPage)ImageGear.Formats.ImGearFileFormats.D(stream, 0);

            return page;
        }


        internal static void ApplyRulerScale(ImageGear.ART.ImGearARTRuler ruler, ImageGear.ART.NotateXpress.Xml.Measurement measurement, bool showLabel, bool primaryLabel, IImGearResolution resolution)
		{
			UnitSpec unit;
			// A measurement missing from the table leaves the ruler, including its label,
			// unchanged.
			if (measurementTable.TryGetValue(measurement, out unit))
			{
				// Pixels sets both axes from the unit alone; other units also combine the page
				// resolution through KC.
				if (measurement == ImageGear.ART.NotateXpress.Xml.Measurement.Pixels)
				{
					ruler.AspectNumeratorX = ruler.AspectNumeratorY = unit.E;
					ruler.AspectDenominatorX = ruler.AspectDenominatorY = unit.F;
				}
				else
				{
					KC ratio = new KC();
					ratio.L = resolution;
					ratio.K = unit;
                    
					ratio.M();

					ruler.AspectNumeratorX = ratio.G;
					ruler.AspectNumeratorY = ratio.H;
					ruler.AspectDenominatorX = ratio.I;
					ruler.AspectDenominatorY = ratio.J;
				}

				// The label is cleared when hidden; otherwise primaryLabel picks between the
				// unit's two label fields.
				if (showLabel)
				{
					if (primaryLabel)
					{
						ruler.Label = unit.G;
					}
					else
					{
						ruler.Label = unit.H;
					}
				}
				else
				{
					ruler.Label = "";
				}
			}
		}


        internal static ImGearARTLineHeadType ToLineHeadType(ImageGear.ART.NotateXpress.Xml.LineEndStyle style, out int length, out int angle)
		{
			// These defaults hold for every matched style unless its case changes the angle:
			// ReverseClosedArrow returns OPEN with angle 135 and length 20, and an unmatched style
			// returns NONE with both set to 0.
			angle = 45;
			length = 20;

			switch (style.ToString())
			{
				case "Arrow":
                    return ImGearARTLineHeadType.POINTER;
				case "ClosedArrow":
                    return ImGearARTLineHeadType.OPEN;
				case "ReverseArrow":
					angle = 135;
                    return ImGearARTLineHeadType.POINTER;
				case "ReverseClosedArrow":
					angle = 135;
                    return ImGearARTLineHeadType.OPEN;
				case "Butt":
					angle = 90;
                    return ImGearARTLineHeadType.SLASH;
                case "Circle":
                    return ImGearARTLineHeadType.CIRCLE;
                case "Diamond":
                    return ImGearARTLineHeadType.DIAMOND;
                case "Slash":
                    return ImGearARTLineHeadType.SLASH;
                case "Square":
                    return ImGearARTLineHeadType.SQUARE;
			}
			angle = length = 0;
            return ImGearARTLineHeadType.NONE;
		}


        internal static ImGearARTPenStyle ToPenStyle(ImageGear.ART.NotateXpress.Xml.PenStyle style)
		{
			switch (style.ToString())
			{
				case "Solid":
					return ImGearARTPenStyle.SOLID;
				case "Dash":
					return ImGearARTPenStyle.DASH;
				case "Dot":
					return ImGearARTPenStyle.DOT;
				case "DashDot":
					return ImGearARTPenStyle.DASHDOT;
				case "DashDotDot":
					return ImGearARTPenStyle.DASHDOTDOT;
			}
			return ImGearARTPenStyle.SOLID;
		}


        internal static ImGearAlignmentHModes ToAlignmentH(ImageGear.ART.NotateXpress.Xml.TextJustification justification)
		{
			switch (justification.ToString())
			{
				case "LeftJustify":
                    return ImGearAlignmentHModes.LEFT;
				case "CenterJustify":
                    return ImGearAlignmentHModes.CENTER;
				case "RightJustify":
                    return ImGearAlignmentHModes.RIGHT;
			}
            return ImGearAlignmentHModes.LEFT;
		}

        internal static ImGearOrientationModes ToOrientation(ImageGear.ART.NotateXpress.Xml.TextOrientation orientation)
		{
			switch (orientation.ToString())
			{
				case "Item0":
                    return ImGearOrientationModes.TOP_LEFT;
				case "Item2700":
                    return ImGearOrientationModes.RIGHT_TOP;
				case "Item1800":
                    return ImGearOrientationModes.BOTTOM_RIGHT;
				case "Item900":
                    return ImGearOrientationModes.LEFT_BOTTOM;
			}
            // The fallback is LEFT_TOP, which differs from the TOP_LEFT returned for Item0.
            return ImGearOrientationModes.LEFT_TOP;
		}
	}
}
