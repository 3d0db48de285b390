/*
 * Converts a three-byte HLS pixel to three bytes in reverse order. Hue scales to 0–360 degrees,
 * and lightness and saturation scale to 0–1. Each output channel is sampled from a piecewise hue
 * curve between two levels.
 */
using ImageGear.Core;
namespace ColorConversion
{
	internal class HlsConverter : ColorConverter2
	{
		public HlsConverter() : base(ImageGear.Core.ImGearColorSpaceIDs.HLS)
		{
		}
		public override void Transform(byte[] source, int srcOffset, byte[] result, int resOffset)
		{
			double hue = (double)source[0 + srcOffset] / 255.0 * 360.0;
			double lightness = (double)source[1 + srcOffset] / 255.0;
			double saturation = (double)source[2 + srcOffset] / 255.0;
			// The upper level, for example L = 0.5 and S = 1 gives upper = 1 and lower = 0.
			double upper = (lightness <= 0.5) ? (lightness * (1.0 + saturation)) : (lightness + saturation - lightness * saturation);
			double lower = 2.0 * lightness - upper;
			// Zero saturation gives gray: all three bytes equal 255 × lightness.
			if (0.0 == saturation)
			{
				result[2 + resOffset] = (result[1 + resOffset] = (result[0 + resOffset] = base.ClampDoubleToByte(255.0 * lightness)));
				return;
			}
			// For H = 0, L = 0.5 and S = 1, hue + 120 = 120 returns upper (255), hue 0 returns
			// lower (0), and hue −120 wraps to 240 and returns lower (0), giving pure 255 at
			// offset 2.
			result[2 + resOffset] = base.ClampDoubleToByte(255.0 * HlsConverter.HueToValue(lower, upper, hue + 120.0));
			result[1 + resOffset] = base.ClampDoubleToByte(255.0 * HlsConverter.HueToValue(lower, upper, hue));
			result[0 + resOffset] = base.ClampDoubleToByte(255.0 * HlsConverter.HueToValue(lower, upper, hue - 120.0));
		}
		/// <summary>
		/// Hue arrives between −120 and 480, so a single ±360 shift brings it into 0–360. From
		/// there the curve ramps up below 60, holds upper below 180, ramps down below 240, and
		/// returns lower from 240 upward.
		/// </summary>
		private static double HueToValue(double lower, double upper, double hue)
		{
			if (360.0 <= hue)
			{
				hue -= 360.0;
			}
			else if (0.0 > hue)
			{
				hue += 360.0;
			}
			if (hue < 60.0)
			{
				return lower + (upper - lower) * hue / 60.0;
			}
			if (hue < 180.0)
			{
				return upper;
			}
			if (hue < 240.0)
			{
				return lower + (upper - lower) * (240.0 - hue) / 60.0;
			}
			return lower;
		}
	}
}
