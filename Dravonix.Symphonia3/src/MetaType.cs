namespace Dravonix.Symphonia3
{
	/// <summary>
	/// The MetaType enumeration defines the different types of meta data.
	/// </summary>
	public enum MetaType
	{
		/// <summary>
		/// Indicates type field
		/// </summary>
		Field		= 0,
		/// <summary>
		/// Indicates type composite
		/// </summary>
		Composite	= 1,
		/// <summary>
		/// Indicates type segment
		/// </summary>
		Segment		= 2,
		/// <summary>
		/// Indicates type group
		/// </summary>
		Group		= 3,
		/// <summary>
		/// Indicates type message
		/// </summary>
		Message		= 4,
		/// <summary>
		/// Indicates type message set
		/// </summary>
		MessageSet	= 5
	}
}
