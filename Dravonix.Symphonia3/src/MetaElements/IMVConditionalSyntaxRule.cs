/*
 * Syntax rule pairing a single test field with a collection of conditional fields.
 */
namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// Interface IMVConditionalSyntaxRule
	/// </summary>
	public interface IMVConditionalSyntaxRule : IMVSyntaxRuleBase
	{
		IMVField				TestField		{ get; }
		MVFieldCollection		ConditionalFields { get; }
	}
}
