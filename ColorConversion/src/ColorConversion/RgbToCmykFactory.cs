/*
 * Builds RGB-to-CMYK converters. A private per-pixel formula is wrapped by TriToQuadFactory in a
 * raster loop that matches the storage type.
 */
using App.Metadata;
using OperatingRasterAttributes = ColorConversion.ColorTransform.OperatingRasterAttributes;

namespace ColorConversion
{
	internal sealed class RgbToCmykFactory
	{
		private RgbToCmykFactory()
		{
		}

		public static ColorConverter Create(OperatingRasterAttributes attributes)
		{
			return TriToQuadFactory.Create(new RgbToCmykFactory.RgbToCmykConverter(attributes.ColorDepth), attributes);
		}

		private class RgbToCmykConverter : IBufferToSourceTransform
		{
			private double maxValue;

			public RgbToCmykConverter(int colorDepth)
			{
				this.maxValue = MathHelper.MaxValuesByBitDepth[colorDepth];
			}

			public void Transform(ColorTriplet rgb, CmykColor cmyk)
			{
				// Normalizing happens in place, so the caller's ColorTriplet is changed.
				rgb.DivideUniformly(this.maxValue);
				cmyk.Cyan = 1d - rgb.First;
				cmyk.Magenta = 1d - rgb.Second;
				cmyk.Yellow = 1d - rgb.Third;
				// Black is the smallest ink. Mid grey 0.5, 0.5, 0.5 gives inks of 0.5 and a key of
				// 0.5, and the inks then become (0.5-0.5)/0.5 = 0.
				cmyk.Key = System.Math.Min(cmyk.Cyan, System.Math.Min(cmyk.Magenta, cmyk.Yellow));
				double scale;
				// Near-black colors become pure key. This also keeps the division below from using
				// a divisor under 0.01.
				if (0.99 < cmyk.Key)
				{
					cmyk.Cyan = cmyk.Magenta = cmyk.Yellow = 0d;
					cmyk.Key = 1d;
				}
				else
				{
					scale = 1d - cmyk.Key;
					cmyk.Cyan = (cmyk.Cyan - cmyk.Key) / scale;
					cmyk.Magenta = (cmyk.Magenta - cmyk.Key) / scale;
					cmyk.Yellow = (cmyk.Yellow - cmyk.Key) / scale;
				}
				cmyk.MultiplyByScalar(this.maxValue);
				// Adds 0.5 for rounding, then clamps to the channel maximum.
				cmyk.Add(0.5, 0.5, 0.5, 0.5);
				cmyk.ClampComponents(0d, this.maxValue);
			}
		}
	}
}
