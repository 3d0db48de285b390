namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// The VariableTypeField enumeration defines the types of variable fields.
	/// </summary>
	public enum VariableTypeField
	{
		/// <summary>
		/// Indicates a basic composite
		/// </summary>
		Basic,
		/// <summary>
		/// Indicates a custom composite
		/// </summary>
		Custom,
		/// <summary>
		/// Indicates an array based composite
		/// </summary>
		Array,
		/// <summary>
		/// Indicates a complex composite
		/// </summary>
		Composite
	}
}
