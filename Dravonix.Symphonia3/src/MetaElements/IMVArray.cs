namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// Interface IMVArray
	/// A meta object that represents a SAF803 array type.
	/// </summary>
	public interface IMVArray : IMVMessageElement
	{
		/// <summary>
		/// Returns the DataType of the elements in the array
		/// </summary>
		DataType		DataType		{ get; }
		/// <summary>
		/// Returns the separator for the array
		/// </summary>
		string			ArraySeparator	{ get; }
		/// <summary>
		/// Returns the IMVCustom that defines this array
		/// </summary>
		IMVCustom		CustomType		{ get; }
	}
}
