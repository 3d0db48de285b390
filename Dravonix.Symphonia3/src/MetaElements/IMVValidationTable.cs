/*
 * Named table of validation entries, each holding a value with a description.
 */
namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// Interface IMVValidationTable
	/// </summary>
	public interface IMVValidationTable
	{
		string							Name					{ get; }
		MVValidationEntryCollection		ValidationEntries		{ get; }
	}
}
