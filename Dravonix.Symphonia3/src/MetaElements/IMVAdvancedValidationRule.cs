namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// Interface IMVAdvancedValidationRule
	/// </summary>
	public interface IMVAdvancedValidationRule
	{
		/// <summary>
		/// Each rule comes paired with its own pattern.
		/// </summary>
		string	Rule	{ get; }
		string	RegExp	{ get; }
	}
}
