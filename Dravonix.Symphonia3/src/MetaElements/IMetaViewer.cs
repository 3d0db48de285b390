namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// Interface IMetaViewer
	/// </summary>
	public interface IMetaViewer
	{
		/// <summary>
		/// The root that holds all loaded message sets.
		/// </summary>
		MVMessageSetCollection	MessageSets { get; }
		bool HasVariableFields { get; }
	}
}
