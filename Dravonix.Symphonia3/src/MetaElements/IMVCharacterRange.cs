namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// The IMVCharacterRange interface
	/// </summary>
	public interface IMVCharacterRange
	{
		/// <summary>
		/// Returns true if the range is allowable characters, and false if the range are not allowable characters
		/// </summary>
		bool IsAllowed
		{ get; }

		/// <summary>
		/// Gives the first character in the allowable character range
		/// </summary>
		SeparatorType StartChar
		{ get; }

		/// <summary>
		/// Gives the last character in the allowable character range
		/// </summary>
		SeparatorType EndChar
		{ get; }
	}
}
