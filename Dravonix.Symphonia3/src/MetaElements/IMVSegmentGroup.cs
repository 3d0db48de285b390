/*
 * Group of message items, marked as a choice group, an unordered group, or both.
 */
namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// Interface IMVSegmentGroup
	/// </summary>
	public interface IMVSegmentGroup : IMVMessageElement
	{
		bool							ChoiceGroup				{ get; }
		bool							UnorderedGroup			{ get; }
		MVMessageItemCollection			MessageItems			{ get; }
	}
}
