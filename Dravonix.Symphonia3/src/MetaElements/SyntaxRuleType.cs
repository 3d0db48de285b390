namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// The SyntaxRuleType enumeration represents the different types of syntax rules.
	/// </summary>
	public enum SyntaxRuleType
	{
		/// <summary>
		/// Indicates a paired syntax rule
		/// </summary>
		Paired		= 0,
		/// <summary>
		/// Indicates a conditional syntax rule
		/// </summary>
		Conditional	= 1,
		/// <summary>
		/// Indicates a conditional list syntax rule
		/// </summary>
		ConditionalList = 2,
		/// <summary>
		/// Indicates a required syntax rule
		/// </summary>
		Required	= 3,
		/// <summary>
		/// Indicates an exlusive syntax rule
		/// </summary>
		Exclusive	= 4
	}
}
