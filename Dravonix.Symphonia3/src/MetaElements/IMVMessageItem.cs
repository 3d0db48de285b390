/*
 * Describes a message item: required and hidden flags, repeat bounds, a situational rule, a match
 * list and per-field validation equations. Its MessageItemType (Segment, Group or MessageSet)
 * appears alongside Segment, SegmentGroup and MessageSet getters.
 */
namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// Interface IMVMessageItem
	/// </summary>
	public interface IMVMessageItem : IMVMessageElement
	{
		bool							Required				{ get; }
		int								MinRepeats				{ get; }
		int								MaxRepeats				{ get; }
		bool							Hidden					{ get; }
		MessageItemType					MessageItemType			{ get; }
		IMVSegment						Segment					{ get; }
		IMVSegmentGroup					SegmentGroup			{ get; }
		IMVMessageSet					MessageSet				{ get; }
		string							SituationalRule			{ get; }
		MVMatchListCollection			MatchList				{ get; }

		bool							HasValidationEquation( int fieldIndex ); 
		string							GetValidationEquation( int fieldIndex );
		bool							HasSituationalRule { get; }
	}
}
