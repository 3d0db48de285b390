/*
 * Applies the RGB profile conversion, then blends the converted color over OutputPalette's color
 * using alpha from byte 3 of the source pixel.
 */
using ImageGear.Core;
namespace ColorConversion
{
	internal class RgbaProfileTransform : RgbProfileTransform
	{
		public RgbaProfileTransform(ImageGear.Core.ImGearColorProfile SrcProfile, ImageGear.Core.ImGearColorProfile DstProfile) : base(SrcProfile, DstProfile)
		{
		}
		public override void Transform(byte[] source, int srcOffset, byte[] result, int resOffset)
		{
			uint alpha = (uint)source[3 + srcOffset];
			uint inverseAlpha = (uint)(byte.MaxValue - alpha);
			int bufferIndex = PreviousRow * 3;
			// Same weighted mix as a plain RGBA blend, but the color comes from the cached
			// converted row at column PreviousRow. Alpha 255 yields the converted byte unchanged.
			result[2 + resOffset] = (byte)((128u + inverseAlpha * OutputPalette.Red + alpha * (uint)this.ResultBuffer[bufferIndex]) / 255u);
			result[1 + resOffset] = (byte)((128u + inverseAlpha * OutputPalette.Green + alpha * (uint)this.ResultBuffer[bufferIndex + 1]) / 255u);
			result[0 + resOffset] = (byte)((128u + inverseAlpha * OutputPalette.Blue + alpha * (uint)this.ResultBuffer[bufferIndex + 2]) / 255u);
		}
	}
}
