/*
 * Blends an RGBA pixel over OutputPalette's color by its alpha and writes three bytes in reverse
 * order.
 */
using ImageGear.Core;
namespace ColorConversion
{
	internal class RgbaBlendConverter : ColorConverter2
	{
		public RgbaBlendConverter() : base(ImageGear.Core.ImGearColorSpaceIDs.RGBA)
		{
		}
		public override void Transform(byte[] source, int srcOffset, byte[] result, int resOffset)
		{
			uint alpha = (uint)source[3 + srcOffset];
			uint inverseAlpha = (uint)(byte.MaxValue - alpha);
			// Weighted mix with weights summing to 255, rounded by adding 128. Alpha 255 gives the
			// source byte, alpha 0 gives the palette value, and alpha 128 with source 200 over
			// palette 0 gives 25728 / 255 = 100.
			result[2 + resOffset] = (byte)((128u + inverseAlpha * OutputPalette.Red + alpha * (uint)source[0 + srcOffset]) / 255u);
			result[1 + resOffset] = (byte)((128u + inverseAlpha * OutputPalette.Green + alpha * (uint)source[1 + srcOffset]) / 255u);
			result[0 + resOffset] = (byte)((128u + inverseAlpha * OutputPalette.Blue + alpha * (uint)source[2 + srcOffset]) / 255u);
		}
	}
}
