namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// Interface IMVSyntaxRuleBase
	/// </summary>
	public interface IMVSyntaxRuleBase
	{
		/// <summary>
		/// The type tells which derived rule interface applies.
		/// </summary>
		SyntaxRuleType			Type					{ get; }
	}
}
