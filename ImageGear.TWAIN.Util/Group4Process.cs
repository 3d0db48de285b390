// Written from its caller (ImGearTWAIN.AcquirePageMemory): the TWAIN module's decoder of CCITT
// Group 3 (1D, 2D) and Group 4 blocks received in a compressed memory transfer. It is the common-formats
// part's CcittDecoder (part 187, assembly App.Core), which has the same constructor (bit order,
// white-is-zero) and the same decode calls.
namespace ImageGear.TWAIN.Util
{
	internal sealed class Group4Process : App.Core.CcittDecoder
	{
		/// <param name="msbToLsb">The data comes with its bits in reversed order (LSB first).</param>
		/// <param name="whiteZero">White pixels are zero bits.</param>
		public Group4Process(bool msbToLsb, bool whiteZero)
			: base(msbToLsb, whiteZero)
		{
		}
	}
}
