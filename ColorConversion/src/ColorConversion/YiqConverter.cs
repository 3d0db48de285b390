/*
 * Converts a YIQ pixel to three bytes in reverse order, using integer weights scaled by 1000;
 * bytes 1 and 2 are centered on 128.
 */
using ImageGear.Core;
namespace ColorConversion
{
	internal class YiqConverter : ColorConverter2
	{
		public YiqConverter() : base(ImageGear.Core.ImGearColorSpaceIDs.YIQ)
		{
		}
		public override void Transform(byte[] source, int srcOffset, byte[] result, int resOffset)
		{
			int y = source[0 + srcOffset];
			int inPhase = (int)source[1 + srcOffset] - 128;
			int quadrature = (int)source[2 + srcOffset] - 128;
			// With bytes 1 and 2 at 128 both offsets are 0, so every channel equals byte 0;
			// negative sums truncate toward zero before ClampToByte.
			result[2 + resOffset] = base.ClampToByte((1000 * y + 956 * inPhase + 621 * quadrature) / 1000);
			result[1 + resOffset] = base.ClampToByte((1000 * y - 272 * inPhase - 647 * quadrature) / 1000);
			result[0 + resOffset] = base.ClampToByte((1000 * y - 1105 * inPhase + 1702 * quadrature) / 1000);
		}
	}
}
