/*
 * Pins a managed array with a GCHandle and returns the native address of a chosen element.
 */
using System;
using System.Runtime.InteropServices;

using ImageGear.Core;

namespace NativeInterop
{
	internal sealed class ArrayPinner
	{
		public static IntPtr Pin(Array array, out GCHandle handle)
		{
			return Pin(array, 0, out handle);
		}

		public static IntPtr Pin(ImGearArrayRef arrayRef, out GCHandle handle)
		{
			return Pin(arrayRef.Content, arrayRef.Offset, out handle);
		}

		public static IntPtr Pin(Array array, int index, out GCHandle handle)
		{
			// The caller must Free the returned handle, or the array stays pinned.
			handle = GCHandle.Alloc(array, GCHandleType.Pinned);
			return Marshal.UnsafeAddrOfPinnedArrayElement(array, index);
		}

	}
}
