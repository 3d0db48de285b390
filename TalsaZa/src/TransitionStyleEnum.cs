/*
 * Transition kinds numbered 0 to 2, with EFX_TRANSITION_MAX aliasing PATTERN at 2.
 */
using System.Runtime.InteropServices;

namespace TalsaZa
{
	[ComVisible(false)]
	public enum TransitionStyleEnum
	{
		EFX_TRANSITION_NONE,
		EFX_TRANSITION_GRADIENT,
		EFX_TRANSITION_PATTERN,
		EFX_TRANSITION_MAX = EFX_TRANSITION_PATTERN
	}
}
