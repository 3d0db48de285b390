namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// Interface IMVPairedSyntaxRule
	/// </summary>
	public interface IMVPairedSyntaxRule : IMVSyntaxRuleBase
	{
		/// <summary>
		/// The fields that this paired rule covers.
		/// </summary>
		MVFieldCollection		PairedFields { get; }
	}
}
