/*
 * Indexed collection of match-list entries, each holding a field path and a value.
 */
namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// Interface IMVMatchListCollection
	/// </summary>
	internal interface IMVMatchListCollection
	{
		int MatchListEntryCount	{ get; }
		IMVMatchListEntry GetMatchListEntry( int index );
	}
}
