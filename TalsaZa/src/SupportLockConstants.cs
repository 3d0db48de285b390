/*
 * Four support-lock kinds, from L_SUPPORT_EXPRESS at 0 to L_SUPPORT_FPXEXTENSIONS at 3.
 */
using System.Runtime.InteropServices;

namespace TalsaZa
{
	[ComVisible(false)]
	public enum SupportLockConstants
	{
		L_SUPPORT_EXPRESS,
		L_SUPPORT_GIFLZW,
		L_SUPPORT_TIFLZW,
		L_SUPPORT_FPXEXTENSIONS
	}
}
