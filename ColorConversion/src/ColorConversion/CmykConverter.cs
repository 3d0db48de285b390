/*
 * Turns a four-byte pixel into three bytes in reverse order, scaling each inverted first-three
 * value by the inverse of byte 3.
 */
using ImageGear.Core;
namespace ColorConversion
{
	internal class CmykConverter : ColorConverter2
	{
		public CmykConverter() : base(ImageGear.Core.ImGearColorSpaceIDs.CMYK)
		{
		}
		public override void Transform(byte[] source, int srcOffset, byte[] result, int resOffset)
		{
			uint inverseBlack = (uint)(byte.MaxValue - source[3 + srcOffset]);
			// Each term is inverseBlack × (1 − value/255) in integer math. Because value ×
			// inverseBlack / 255 is never more than inverseBlack, the unsigned subtraction cannot
			// wrap. With byte 3 = 0 and value 128: 255 − 128 = 127.
			result[2 + resOffset] = base.ClampUnsignedToByte(inverseBlack - (uint)source[0 + srcOffset] * inverseBlack / 255u);
			result[1 + resOffset] = base.ClampUnsignedToByte(inverseBlack - (uint)source[1 + srcOffset] * inverseBlack / 255u);
			result[0 + resOffset] = base.ClampUnsignedToByte(inverseBlack - (uint)source[2 + srcOffset] * inverseBlack / 255u);
		}
	}
}
