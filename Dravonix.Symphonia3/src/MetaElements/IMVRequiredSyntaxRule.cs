/*
 * Syntax rule that carries only its collection of required fields.
 */
namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// Interface IMVRequiredSyntaxRule
	/// </summary>
	public interface IMVRequiredSyntaxRule : IMVSyntaxRuleBase
	{
		MVFieldCollection		RequiredFields { get; }
	}
}
