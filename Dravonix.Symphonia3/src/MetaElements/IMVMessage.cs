/*
 * Message definition made of its message items plus a match list.
 */
namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// Interface IMVMessage
	/// </summary>
	public interface IMVMessage : IMVMessageElement
	{
		MVMessageItemCollection		MessageItems	{ get; }
		MVMatchListCollection		MatchList		{ get; }
	}
}
