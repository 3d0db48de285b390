namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// The CompositeType Enumeration defines the type of composite.
	/// </summary>
	public enum CompositeType
	{
		/// <summary>
		/// Indicates that this is a regular composite and not a field presence indicator
		/// </summary>
		Normal						= 0,
		/// <summary>
		/// Indicates that this composite refers to the field presence indictor of a segment
		/// </summary>
		FieldPresenceIndicator		= 1
	}
}
