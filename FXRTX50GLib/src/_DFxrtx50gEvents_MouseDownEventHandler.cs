/*
 * Handler type for MouseDown, receiving Button, Shift and pixel X and Y.
 */
using System.Runtime.InteropServices;

namespace FXRTX50GLib
{
	[ComVisible(false)]
	public delegate void _DFxrtx50gEvents_MouseDownEventHandler(short Button, short Shift, [ComAliasName("StdType.OLE_XPOS_PIXELS")] int X, [ComAliasName("StdType.OLE_YPOS_PIXELS")] int Y);
}
