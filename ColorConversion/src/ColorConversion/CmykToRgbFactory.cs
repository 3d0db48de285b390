/*
 * Builds CMYK-to-RGB converters. A private per-pixel formula is wrapped by QuadToTriFactory in a
 * raster loop that matches the storage type.
 */
using App.Metadata;
using OperatingRasterAttributes = ColorConversion.ColorTransform.OperatingRasterAttributes;

namespace ColorConversion
{
	internal sealed class CmykToRgbFactory
	{
		private CmykToRgbFactory()
		{
		}

		public static ColorConverter Create(OperatingRasterAttributes attributes)
		{
			return QuadToTriFactory.Create(new CmykToRgbFactory.CmykToRgbConverter(attributes.ColorDepth), attributes);
		}

		private class CmykToRgbConverter : ISourceToTargetTransform
		{
			private double maxValue;

			public CmykToRgbConverter(int colorDepth)
			{
				// This is the channel maximum for the depth, used to normalize input to 0..1 and
				// to scale output back.
				this.maxValue = MathHelper.MaxValuesByBitDepth[colorDepth];
			}

			public void Transform(CmykColor cmyk, ColorTriplet rgb)
			{
				// Normalizing happens in place, so the caller's CmykColor is changed.
				cmyk.DivideByScalar(this.maxValue);
				// Folds black into each ink: cyan 0.4 with key 0.5 becomes 0.4*0.5+0.5 = 0.7, so
				// red ends at 0.3 of the maximum.
				cmyk.Cyan = cmyk.Cyan * (1d - cmyk.Key) + cmyk.Key;
				cmyk.Magenta = cmyk.Magenta * (1d - cmyk.Key) + cmyk.Key;
				cmyk.Yellow = cmyk.Yellow * (1d - cmyk.Key) + cmyk.Key;
				rgb.First = 1d - cmyk.Cyan;
				rgb.Second = 1d - cmyk.Magenta;
				rgb.Third = 1d - cmyk.Yellow;
				rgb.MultiplyUniformly(this.maxValue);
				// Adds 0.5 for rounding, then clamps so no component exceeds the channel maximum.
				rgb.Add(0.5, 0.5, 0.5);
				rgb.ClampComponents(0d, this.maxValue);
			}
		}
	}
}
