/*
 * Collection of message items; GetMessageItem looks up an item by position or by name.
 */
namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>
	/// Interface IMVMessageItemCollection
	/// </summary>
	internal interface IMVMessageItemCollection
	{
		int					MessageItemCount	{ get; }
		IMVMessageItem		GetMessageItem( int index );
		IMVMessageItem		GetMessageItem( string name );
	}
}
