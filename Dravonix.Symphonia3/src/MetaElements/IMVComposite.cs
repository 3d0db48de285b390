/*
 * Read-only view of a composite definition: separator and special separator settings, the
 * fixed-width flag, its CompositeType (Normal or FieldPresenceIndicator), fields and syntax rules.
 * Per-field validation equations are checked and fetched by field index.
 */
namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// Interface IMVComposite
	/// </summary>
	public interface IMVComposite : IMVMessageElement
	{
		SeparatorType					SeparatorType			{ get; }
		bool							FixedWidth				{ get; }
		CompositeType					CompositeType			{ get; }
		SeparatorType					SpecialSeparatorType	{ get; }
		string							SpecialSeparatorString	{ get; }
		MVSyntaxRuleCollection			SyntaxRules				{ get; }
		MVFieldCollection				Fields					{ get; }
		bool							HasSyntaxRules			{ get; }
		bool							HasValidationEquation( int fieldIndex ); 
		string							GetValidationEquation( int fieldIndex );

	}
}
