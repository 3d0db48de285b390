using ImageGear.Formats;

namespace Codecs
{
	/// <summary>
	/// The best destination pixel format found so far while ranking candidates; PIIndex -1 means
	/// none yet.
	/// </summary>
	internal class BestCandidate
	{
		public int PIIndex = -1;
		public int DeltaSize;
		public int Delta;
		public ImGearColorLossType ColorLossType;
		public bool ExtraDiscarded;
		public int DestinationAlphaDepth;
		public int[] TmpChannelDepths;
	}
}
