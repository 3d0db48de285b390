/*
 * Syntax rule that carries only its collection of exclusive fields.
 */
namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// Interface IMVExclusiveSyntaxRule
	/// </summary>
	public interface IMVExclusiveSyntaxRule : IMVSyntaxRuleBase
	{
		MVFieldCollection		ExclusiveFields { get; }
	}
}
