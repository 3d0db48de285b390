/*
 * Base for meta elements: a name, a MetaType and a message set name.
 */
namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// Interface IMVMessageElement
	/// </summary>
	public interface IMVMessageElement			
	{
		string MessageSetName
		{ get; }
		string			Name					{ get; }
		MetaType		MetaType				{ get; }
	}
}
