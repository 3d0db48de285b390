/*
 * Separator definition whose Value is its only settable member, alongside replacement, field path,
 * position, initiator, terminator and terminator replacement.
 */
namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// Interface IMVSeparator
	/// </summary>
	public interface IMVSeparator
	{
		string				Value					{ get; set; }
		string				ReplacementValue		{ get; }
		string				FieldPath				{ get; }
		int					Position				{ get; }
		string				Initiator				{ get; }
		string				Terminator				{ get; }
		string				TerminatorReplacement	{ get; }
	}
}
