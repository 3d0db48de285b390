/*
 * Plain data holder for one terminal, with a position, an integer location list, a message item
 * definition and a node list, filled either empty or from caller-given values.
 */
using Dravonix.Symphonia3.Exceptions;
using Dravonix.Symphonia3.Util;
using Dravonix.Utils;

namespace Dravonix.Symphonia3.Definition
{
	/// <summary>
	/// =====================================================================
	///		Class		FSMTerminal
	///		Namespace:	Dravonix.Symphonia3.Definition
	///		FileName:	FSMTerminal.cs
	///		Created:	2003/06/05
	///		Description: Terminal in the Finite State Machine
	/// =====================================================================
	/// </summary>
	internal sealed class FSMTerminal
	{
		internal int		position;
		internal IntList	location;
		internal MessageItemDefn item;
		internal NodeList	nodes;

		/// <summary>
		/// Position stays zero and item stays null, while both lists start empty instead of null.
		/// </summary>
		internal FSMTerminal ()
		{
			this.location = new IntList();
			this.nodes = new NodeList();
		}

		/// <summary>
		/// Nothing is checked here, so location or nodes may be null.
		/// </summary>
		internal FSMTerminal (int position, IntList location, MessageItemDefn item, NodeList nodes)
		{
			this.position = position;
			this.location = location;
			this.item = item;
			this.nodes = nodes;
		}
	}
}
