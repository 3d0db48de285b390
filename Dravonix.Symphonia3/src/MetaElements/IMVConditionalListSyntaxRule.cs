/*
 * Syntax rule with one test field and a collection of conditional fields, the same shape as
 * IMVConditionalSyntaxRule.
 */
namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// Interface IMVConditionalListSyntaxRule
	/// </summary>
	public interface IMVConditionalListSyntaxRule: IMVSyntaxRuleBase
	{
		IMVField				TestField		{ get; }
		MVFieldCollection		ConditionalFields { get; }
	}
}
