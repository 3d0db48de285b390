namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// Interface IMVMatchListEntry
	/// </summary>
	public interface IMVMatchListEntry
	{
		/// <summary>
		/// Pairs a field path with the value expected there.
		/// </summary>
		string FieldPath { get; }
		string Value { get; }
	}
}
