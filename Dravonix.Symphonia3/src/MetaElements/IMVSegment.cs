/*
 * Segment definition: a tag, separator and special separator settings, fixed width, and a
 * SegmentType (Normal, FieldPresenceIndicator or NameValuePair). It also holds fields, syntax
 * rules, a match list and per-field validation equations looked up by field index.
 */
namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// Interface IMVSegment
	/// </summary>
	public interface IMVSegment : IMVMessageElement
	{
		string							Tag						{ get; }
		SeparatorType					SeparatorType			{ get; }
		bool							FixedWidth				{ get; }
		SegmentType						SegmentType				{ get; }
		SeparatorType					SpecialSeparatorType	{ get; }
		string							SpecialSeparatorString	{ get; }
		MVSyntaxRuleCollection			SyntaxRules				{ get; }
		MVMatchListCollection			MatchList				{ get; }
		MVFieldCollection				Fields					{ get; }
		bool							HasSyntaxRules			{ get; }
		
		bool							HasValidationEquation( int fieldIndex ); 
		string							GetValidationEquation( int fieldIndex );
	}
}
