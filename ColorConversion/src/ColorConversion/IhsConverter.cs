/*
 * Converts a three-byte IHS pixel to three bytes in reverse order. Hue and saturation are turned
 * into a point (x, y), and fixed weights of x and y are added to the intensity.
 */
using System;
using ImageGear.Core;
namespace ColorConversion
{
	internal class IhsConverter : ColorConverter2
	{
		public IhsConverter() : base(ImageGear.Core.ImGearColorSpaceIDs.IHS)
		{
		}
		public override void Transform(byte[] source, int srcOffset, byte[] result, int resOffset)
		{
			double intensity = (double)source[0 + srcOffset] / 255.0;
			double hue = App.Metadata.MathHelper.DegreesToRadians(360.0 * (double)source[1 + srcOffset] / 255.0);
			double saturation = (double)source[2 + srcOffset] / 255.0;
			// With saturation 0, both x and y are 0, so every channel equals 255 × intensity;
			// intensity byte 255 gives 255 for all three.
			double x = saturation * Math.Cos(hue);
			double y = saturation * Math.Sin(hue);
			double red = 255.0 * (intensity - 0.4082482904639 * x + 1.224744871392 * y);
			double green = 255.0 * (intensity - 0.4082482904639 * x - 1.224744871392 * y);
			double blue = 255.0 * (intensity + 0.8164965809277 * x);
			result[2 + resOffset] = base.ClampDoubleToByte(red);
			result[1 + resOffset] = base.ClampDoubleToByte(green);
			result[0 + resOffset] = base.ClampDoubleToByte(blue);
		}
	}
}
