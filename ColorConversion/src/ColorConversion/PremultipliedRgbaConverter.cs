/*
 * Composites a premultiplied RGBA pixel over OutputPalette's color and writes three bytes in
 * reverse order.
 */
using ImageGear.Core;
namespace ColorConversion
{
	internal class PremultipliedRgbaConverter : ColorConverter2
	{
		public PremultipliedRgbaConverter() : base(ImageGear.Core.ImGearColorSpaceIDs.RGBPA)
		{
		}
		public override void Transform(byte[] source, int srcOffset, byte[] result, int resOffset)
		{
			uint inverseAlpha = (uint)(byte.MaxValue - source[3 + srcOffset]);
			// Adds round(inverseAlpha × palette / 255) to the source byte. Alpha 255 leaves the
			// source unchanged; alpha 0 with source 0 gives the palette value.
			result[2 + resOffset] = base.ClampUnsignedToByte((uint)source[0 + srcOffset] + (128u + inverseAlpha * OutputPalette.Red) / 255u);
			result[1 + resOffset] = base.ClampUnsignedToByte((uint)source[1 + srcOffset] + (128u + inverseAlpha * OutputPalette.Green) / 255u);
			result[0 + resOffset] = base.ClampUnsignedToByte((uint)source[2 + srcOffset] + (128u + inverseAlpha * OutputPalette.Blue) / 255u);
		}
	}
}
