/*
 * Copies one byte plus 128 into all three output bytes. The byte cast wraps, so 0 gives 128, 127
 * gives 255 and 128 gives 0.
 */
using ImageGear.Core;
namespace ColorConversion
{
	internal class GrayOffsetConverter : ConverterCache
	{
		public GrayOffsetConverter() : base(ImageGear.Core.ImGearColorSpaceIDs.Grayscale)
		{
		}
		public override void Transform(byte[] source, int srcOffset, byte[] result, int resOffset)
		{
			result[0 + resOffset] = (result[1 + resOffset] = (result[2 + resOffset] = (byte)(source[0 + srcOffset] + 128)));
		}
	}
}
