/*
 * Handler type for the parameterless Notify event; hidden from COM.
 */
using System.Runtime.InteropServices;

namespace FXRTX50GLib
{
	[ComVisible(false)]
	public delegate void _DFxrtx50gEvents_NotifyEventHandler();
}
