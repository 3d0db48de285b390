/*
 * Callback that is handed a segment and an int index to update it.
 */
namespace Dravonix.Symphonia3.Serialization
{
    using Dravonix.Symphonia3.MessageComponents;

	internal interface IPostLoadSegmentUpdater
	{
        void UpdateSegment(SegmentImplBase segment, int index);
	}
}
