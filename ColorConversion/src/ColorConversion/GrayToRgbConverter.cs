/*
 * Copies the single source byte into all three output bytes, turning one gray value into three
 * equal ones.
 */
using ImageGear.Core;
namespace ColorConversion
{
	internal class GrayToRgbConverter : ColorConverter2
	{
		public GrayToRgbConverter() : base(ImageGear.Core.ImGearColorSpaceIDs.Grayscale)
		{
		}
		public override void Transform(byte[] source, int srcOffset, byte[] result, int resOffset)
		{
			result[0 + resOffset] = (result[1 + resOffset] = (result[2 + resOffset] = source[0 + srcOffset]));
		}
	}
}
