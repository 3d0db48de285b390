/*
 * Five ready states in order, from READYSTATE_UNINITIALIZED at 0 to READYSTATE_COMPLETE at 4.
 */
using System.Runtime.InteropServices;

namespace TalsaZa
{
	[ComVisible(false)]
	public enum ReadyStateConstants
	{
		READYSTATE_UNINITIALIZED,
		READYSTATE_LOADING,
		READYSTATE_LOADED,
		READYSTATE_INTERACTIVE,
		READYSTATE_COMPLETE
	}
}
