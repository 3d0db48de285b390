/*
 * Lowers red in RGB pixels whose red reaches a threshold multiple of green plus blue, and shifts
 * part of the difference into green and blue. Pixel limits come from the bit depth and sign, and
 * pixels of other color spaces pass through unchanged.
 */
using ImageGear.Core;
using App.Metadata;

namespace ImageGear.Processing
{
	public class ImGearPixelProcessorRedEyeRGB : IImGearPixelProcessor
	{
		private ArrayDIB arrayDib;

		private int minValue;

		private int maxValue;

		private bool isRgb;

		private double redThreshold;

		private double brightnessFactor;

		public ImGearPixelProcessorRedEyeRGB(ImGearDIB dib, double threshold, double brightness)
		{
			redThreshold = threshold;
			brightnessFactor = brightness;
			// The image must be an ArrayDIB, or the cast throws.
			arrayDib = (ArrayDIB)dib;
			// A depth other than 8, 16 or 32 leaves both limits at zero.
			switch (dib.BitsPerChannel)
			{
			case 8:
				minValue = ((!dib.Signed) ? 0 : (-127));
				maxValue = ((!dib.Signed) ? 255 : 128);
				break;
			case 16:
				minValue = ((!dib.Signed) ? 0 : (-32767));
				maxValue = ((!dib.Signed) ? 65535 : 32768);
				break;
			case 32:
				minValue = -2147483647;
				maxValue = 2147483647;
				break;
			}
			isRgb = ((dib.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask) == ImGearColorSpaceIDs.RGB);
		}

		public ImGearPixel ProcessPixel(ImGearPixel pixel)
		{
			if (isRgb)
			{
				int red = pixel[0];
				int green = pixel[1];
				int blue = pixel[2];
				// With threshold 1.0 and brightness 1.0, a pixel (200, 50, 50) gives 100, which
				// red reaches. That becomes 88, the shift is 112 / 3 = 37, and the pixel becomes
				// (106, 105, 87).
				int newRed = (int)((double)(green + blue) * redThreshold);
				if (red < newRed)
				{
					return pixel;
				}
				newRed -= newRed / 8;
				int shift = (int)((double)(red - newRed) * brightnessFactor / 3.0);
				newRed += shift / 2;
				green += shift + shift / 2;
				blue += shift;
				// Only the limit on the side the shift moves toward is checked: maximum for a
				// positive shift, minimum for a negative one.
				if (shift > 0)
				{
					if (newRed > maxValue)
					{
						newRed = maxValue;
					}
					if (green > maxValue)
					{
						green = maxValue;
					}
					if (blue > maxValue)
					{
						blue = maxValue;
					}
				}
				else if (shift < 0)
				{
					if (newRed < minValue)
					{
						newRed = minValue;
					}
					if (green < minValue)
					{
						green = minValue;
					}
					if (blue < minValue)
					{
						blue = minValue;
					}
				}
				pixel[0] = newRed;
				pixel[1] = green;
				pixel[2] = blue;
			}
			return pixel;
		}
	}
}
