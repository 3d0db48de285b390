/*
 * Two underlay modes: UNDERLAY_TILE is 0 and UNDERLAY_STRETCH is 1.
 */
using System.Runtime.InteropServices;

namespace TalsaZa
{
	[ComVisible(false)]
	public enum UnderlayConstants
	{
		UNDERLAY_TILE,
		UNDERLAY_STRETCH
	}
}
