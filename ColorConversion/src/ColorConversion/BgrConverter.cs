/*
 * Copies a three-byte pixel with bytes 0 and 2 swapped: source byte 0 goes to result offset 2, and
 * byte 1 stays where it is.
 */
using ImageGear.Core;
namespace ColorConversion
{
	internal class BgrConverter : ColorConverter2
	{
		public BgrConverter() : base(ImageGear.Core.ImGearColorSpaceIDs.RGB)
		{
		}
		public override void Transform(byte[] source, int srcOffset, byte[] result, int resOffset)
		{
			result[2 + resOffset] = source[0 + srcOffset];
			result[1 + resOffset] = source[1 + srcOffset];
			result[0 + resOffset] = source[2 + srcOffset];
		}
	}
}
