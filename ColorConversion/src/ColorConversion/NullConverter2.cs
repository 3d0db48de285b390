/*
 * Leaves the result bytes exactly as they were; Create uses it when no other converter exists for
 * an ID.
 */
using ImageGear.Core;
namespace ColorConversion
{
	internal class NullConverter2 : ColorConverter2
	{
		public NullConverter2() : base(ImageGear.Core.ImGearColorSpaceIDs.NONE)
		{
		}
		public override void Transform(byte[] source, int srcOffset, byte[] result, int resOffset)
		{
		}
	}
}
