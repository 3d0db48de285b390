/*
 * Inverts each of three bytes (255 minus the value) and writes them in reverse order. For example,
 * source 0, 128, 255 gives 255 at result offset 2, 127 at offset 1 and 0 at offset 0.
 */
using ImageGear.Core;
namespace ColorConversion
{
	internal class CmyConverter : ColorConverter2
	{
		public CmyConverter() : base(ImageGear.Core.ImGearColorSpaceIDs.CMY)
		{
		}
		public override void Transform(byte[] source, int srcOffset, byte[] result, int resOffset)
		{
			result[2 + resOffset] = (byte)(255 - source[0 + srcOffset]);
			result[1 + resOffset] = (byte)(255 - source[1 + srcOffset]);
			result[0 + resOffset] = (byte)(255 - source[2 + srcOffset]);
		}
	}
}
