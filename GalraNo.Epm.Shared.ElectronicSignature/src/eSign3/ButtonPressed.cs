/*
 * Enumerates two button outcomes and gives the enum a fixed Guid for COM interop.
 */
using System;
using System.Runtime.InteropServices;

namespace eSign3
{
	[Guid("6e19fd9b-8238-4532-806b-df15c03fc17b")]
	public enum ButtonPressed
	{
		BT_PRESSED_OK = 1,
		/// <summary>
		/// Implicitly takes the value 2, one more than the explicit 1 above.
		/// </summary>
		BT_PRESSED_CANCEL
	}
}
