/*
 * Converts a YCbCr pixel to three bytes in reverse order, using integer coefficients scaled by
 * 1000; the two chroma bytes are centered on 128.
 */
using ImageGear.Core;
namespace ColorConversion
{
	internal class YCbCrConverter : ColorConverter2
	{
		public YCbCrConverter() : base(ImageGear.Core.ImGearColorSpaceIDs.YCbCr)
		{
		}
		public override void Transform(byte[] source, int srcOffset, byte[] result, int resOffset)
		{
			int y = source[0 + srcOffset];
			int cb = (int)source[1 + srcOffset] - 128;
			int cr = (int)source[2 + srcOffset] - 128;
			// Division truncates toward zero. For example, bytes 128, 128, 255 give (128000 + 1402
			// × 127) / 1000 = 306, which goes to ClampToByte.
			result[2 + resOffset] = base.ClampToByte((1000 * y + 1402 * cr) / 1000);
			result[1 + resOffset] = base.ClampToByte((1000 * y - 344 * cb - 714 * cr) / 1000);
			result[0 + resOffset] = base.ClampToByte((1000 * y + 1772 * cb) / 1000);
		}
	}
}
