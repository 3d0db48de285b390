namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// Defines the type of message item
	/// </summary>
	public enum MessageItemType
	{
		/// <summary>
		/// Selects which of the message item's typed properties applies.
		/// </summary>
		Segment				= 0,
		Group				= 1,
		MessageSet			= 2
	}
}
