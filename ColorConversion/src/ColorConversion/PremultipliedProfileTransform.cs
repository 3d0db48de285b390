/*
 * Applies the RGB profile conversion, then treats the color as premultiplied by alpha (byte 3) and
 * adds the output palette color for the uncovered part.
 */
using ImageGear.Core;
namespace ColorConversion
{
	internal class PremultipliedProfileTransform : RgbProfileTransform
	{
		public PremultipliedProfileTransform(ImageGear.Core.ImGearColorProfile SrcProfile, ImageGear.Core.ImGearColorProfile DstProfile) : base(SrcProfile, DstProfile)
		{
		}
		public override void Transform(byte[] source, int srcOffset, byte[] result, int resOffset)
		{
			uint inverseAlpha = (uint)(byte.MaxValue - source[3 + srcOffset]);
			int bufferIndex = PreviousRow * 3;
			// Adds round(inverseAlpha × palette / 255) to the cached converted byte. Alpha 255
			// adds 0, while alpha 0 adds the full palette value; sums above 255 pass through
			// ClampUnsignedToByte.
			result[2 + resOffset] = base.ClampUnsignedToByte((uint)this.ResultBuffer[bufferIndex] + (128u + inverseAlpha * OutputPalette.Red) / 255u);
			result[1 + resOffset] = base.ClampUnsignedToByte((uint)this.ResultBuffer[bufferIndex + 1] + (128u + inverseAlpha * OutputPalette.Green) / 255u);
			result[0 + resOffset] = base.ClampUnsignedToByte((uint)this.ResultBuffer[bufferIndex + 2] + (128u + inverseAlpha * OutputPalette.Blue) / 255u);
		}
	}
}
