namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// Interface IMVValidationEntry
	/// </summary>
	public interface IMVValidationEntry
	{
		/// <summary>
		/// An allowed value together with its description.
		/// </summary>
		string Value				{ get; }
		string Description			{ get; }
	}
}
