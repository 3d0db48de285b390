/*
 * Converts a YUV pixel to three bytes in reverse order, using integer weights scaled by 1000; U
 * and V are centered on 128.
 */
using ImageGear.Core;
namespace ColorConversion
{
	internal class YuvConverter : ColorConverter2
	{
		public YuvConverter() : base(ImageGear.Core.ImGearColorSpaceIDs.YUV)
		{
		}
		public override void Transform(byte[] source, int srcOffset, byte[] result, int resOffset)
		{
			int y = source[0 + srcOffset];
			int u = (int)source[1 + srcOffset] - 128;
			int v = (int)source[2 + srcOffset] - 128;
			// For example, Y = 0 and U byte 0 give u = −128, so offset 0 gets (0 − 2028 × 128) /
			// 1000 = −259 before ClampToByte.
			result[2 + resOffset] = base.ClampToByte((1000 * y + 1140 * v) / 1000);
			result[1 + resOffset] = base.ClampToByte((1000 * y - 394 * u - 581 * v) / 1000);
			result[0 + resOffset] = base.ClampToByte((1000 * y + 2028 * u) / 1000);
		}
	}
}
