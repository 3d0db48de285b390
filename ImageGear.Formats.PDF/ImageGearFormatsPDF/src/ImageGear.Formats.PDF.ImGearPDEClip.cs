using System;
using System.Runtime.InteropServices;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// The ImGearPDEClip class represents a clipping object.
	/// </summary>
	public sealed class ImGearPDEClip : ImGearPDEElement
	{
		/// <summary>
		/// The callback returns true to keep enumerating, going by how its result is handed back to
		/// the native side as the continue flag.
		/// </summary>
		public delegate bool ImGearPDEClipEnumerate(ImGearPDEClip clip, Object userData);

		/// <summary>
		/// Native form of the enumeration callback; the ushort return carries the boolean result
		/// converted by ImGearPDF.Z.
		/// </summary>
		private delegate ushort NativeClipEnumerateCallback(IntPtr pClip, IntPtr pClientData);
		/// <summary>
		/// Held in a static field so the delegate is not collected while native code still holds
		/// the function pointer during enumeration.
		/// </summary>
		private static NativeClipEnumerateCallback s_nativeCallback = new NativeClipEnumerateCallback(NativeEnumerate);
		/// <summary>
		/// The managed callback and user data live in statics because the native client-data
		/// pointer is passed as zero, so only one enumeration can run at a time across all threads.
		/// </summary>
		private static ImGearPDEClipEnumerate s_enumerateCallback = null;
		private static Object s_userData = null;

		[DllImport("igPDF20nu.dll")]
		private static extern int CPDEClip_GetElementCount(IntPtr hClip);

		/// <summary>
		/// This property gets the number of elements in the clip.
		/// </summary>
		public int ElementCount
		{
			// Returns 0 when the native call throws, after the error goes to the shared handler.
			get
			{
				int nRetVal = 0;
				try
				{
					nRetVal = CPDEClip_GetElementCount(C);
				}
				catch (Exception e)
				{
					PB(e);
				}
				return nRetVal;
			}
		}

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPDEClip_Create();

		/// <summary>
		/// Constructs an empty clip.
		/// </summary>
		public ImGearPDEClip()
		{
			try
			{
				C = CPDEClip_Create();
			}
			catch (Exception e)
			{
				PB(e);
			}
		}

		/// <summary>
		/// Wraps each native element handle in a temporary clip, calls the user callback, then
		/// disposes the wrapper, so the callback must not keep the clip it receives.
		/// </summary>
		static ushort NativeEnumerate(IntPtr hClip, IntPtr pClientData)
		{
			bool retVal = false;
			ImGearPDEClip clip = new ImGearPDEClip(hClip);
			// An exception thrown here propagates into native code; with no callback set this
			// dereferences null.
			retVal = s_enumerateCallback(clip, s_userData);
			clip.Dispose();
			return ImGearPDF.Z(retVal);
		}

		[DllImport("igPDF20nu.dll")]
		private static extern void CPDEClip_FlattenedEnumElems(IntPtr hClip, [MarshalAs(UnmanagedType.FunctionPtr)] NativeClipEnumerateCallback pEnumCallback, IntPtr pClientData);

		/// <summary>
		/// The ImGearPDEClipEnumerate method enumerates the elements of a flattened content area.
		/// </summary>
		/// <param name="clipEnumerationCallback"> The clip enumeration callback. </param>
		/// <param name="userData"> The user data to pass. </param>
		public static void Enumerate(ImGearPDEClipEnumerate clipEnumerationCallback, Object userData)
		{
			try
			{
				s_enumerateCallback = clipEnumerationCallback;
				s_userData = userData;
				// A zero clip handle is passed, so the enumeration is not tied to any instance.
				CPDEClip_FlattenedEnumElems(IntPtr.Zero, s_nativeCallback, IntPtr.Zero);

				// Clearing only runs on normal completion; if the native call throws, the statics
				// keep the last callback and user data, and the empty catch swallows the error
				// without reaching the shared handler.
				s_enumerateCallback = null;
				s_userData = null;
			}
			catch (Exception)
			{
			}
		}


		[DllImport("igPDF20nu.dll")]
		private static extern void CPDEClip_AddElem(IntPtr hClip, int nPrecedingElemIdex, IntPtr hElement);
		
		/// <summary>
		/// Adds an element itto the clip.
		/// </summary>
		/// <param name="precedingIndex"> Specifies the zero-based index of the element to precede the added element (-1 prepends). </param>
		/// <param name="element">An element containing other elements. </param>
		public void AddElement(int precedingIndex, ImGearPDEElement element)
		{
			try
			{
				// A null element throws here, and that exception is routed to the shared handler
				// instead of reaching the caller.
				CPDEClip_AddElem(C, precedingIndex, element.C);
			}
			catch (Exception e)
			{
				PB(e);
			}
		}

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPDEClip_GetElement(IntPtr hClip, int nElemIndex);

		/// <summary>
		/// Gets an element from the clip.
		/// </summary>
		/// <param name="index">The zero-based index of the element in the clip to return.</param>
		/// <returns> The element from the clip. </returns>
		public ImGearPDEElement GetElement(int index)
		{
			ImGearPDEElement retVal = null;
			try
			{
				// EE picks the managed wrapper type for the returned handle; on failure the result
				// stays null.
				retVal = ImGearPDEElement.EE(CPDEClip_GetElement(C,index));
			}
			catch (Exception e)
			{
				PB(e);
			}
			return retVal;
		}

		[DllImport("igPDF20nu.dll")]
		private static extern void CPDEClip_RemoveElements(IntPtr hClip, int nElemIndex, int nElemCount);

		/// <summary>
		/// The RemoveElement method removes or more elements from the clip.
		/// </summary>
		/// <param name="index">The zero-based index of the element in the clip to remove. </param>
		/// <param name="count">Count of elements to remove. </param>
		public void RemoveElements(int index, int count)
		{
			try
			{
				CPDEClip_RemoveElements(C, index, count);
			}
			catch (Exception e)
			{
				PB(e);
			}
		}

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPDEClip_Copy(IntPtr hClip);

		/// <summary>
		/// Returns a copy of the clip.
		/// </summary>
		/// <returns> A copy of the clip. </returns>
		public ImGearPDEClip Clone()
		{
			ImGearPDEClip retVal = null;
			try
			{
				// The copy gets a new wrapper owning its own handle, separate from this clip.
				retVal = new ImGearPDEClip(CPDEClip_Copy(C));
			}
			catch (Exception e)
			{
				PB(e);
			}
			return retVal;
		}

		/// <summary>
		/// Wraps an existing native handle without creating a new clip.
		/// </summary>
		internal ImGearPDEClip(IntPtr pHandle)
		{
			C = pHandle;
		}
	}
}
