/*
 * Pairs a rule collection with a regular expression named for when all rules are false.
 */
namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// Interface IMVAdvancedValidation
	/// </summary>
	public interface IMVAdvancedValidation
	{
		string						RegExpWhenAllRulesAreFalse	{ get; }
		MVAdvancedValidationRuleCollection	Rules						{ get; }
	}
}
