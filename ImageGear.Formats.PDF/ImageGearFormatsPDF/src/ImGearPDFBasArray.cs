/*
 * Wraps a native array object in a PDF document's object graph, held through the inherited peer
 * handle. An instance either adopts an existing handle through the internal IntPtr constructor,
 * which ImGearPDFBasObj.Create uses, or asks the native library to create a new array in a
 * document. Each method and property passes the array handle to the native library, and any
 * exception goes to HandleException, after which getters return their default value. Boolean flags
 * are turned into UInt16 1 or 0 before they cross to native code.
 */
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Security.Permissions;
using ImageGear.Formats.PDF.Internal;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Summary description for ImGearPDFBasArray.
	/// </summary>
	public sealed class ImGearPDFBasArray : ImGearPDFBasObj
	{
		/// <summary>
		/// Returns the number of elements in the array behind the handle.
		/// </summary>
		[DllImport("igPDF20nu.dll")]
		private static extern Int32 CCosArray_GetLength(IntPtr arg);

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CCosArray_Create(IntPtr arg0, UInt16 arg1, UInt32 arg2);

		[DllImport("igPDF20nu.dll")]
		private static extern void CCosArray_Put(IntPtr arg0, Int32 arg1, IntPtr arg2);

		[DllImport("igPDF20nu.dll")]
		private static extern void CCosArray_PutInt(IntPtr arg0, Int32 arg1, UInt16 arg2, Int32 arg3);

		[DllImport("igPDF20nu.dll")]
		private static extern void CCosArray_PutFixed(IntPtr arg0, Int32 arg1, UInt16 arg2, Int32 arg3);

		[DllImport("igPDF20nu.dll")]
		private static extern void CCosArray_PutBool(IntPtr arg0, Int32 arg1, UInt16 arg2, UInt16 arg3);

		[DllImport("igPDF20nu.dll")]
		private static extern void CCosArray_PutName(IntPtr arg0, Int32 arg1, UInt16 arg2, IntPtr arg3);

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CCosArray_Get(IntPtr arg0, UInt32 arg1);

		[DllImport("igPDF20nu.dll")]
		private static extern void CCosArray_Remove(IntPtr arg0, IntPtr arg1);

		[DllImport("igPDF20nu.dll")]
		private static extern void CCosArray_RemoveNth(IntPtr arg0, Int32 arg1);
	
		//Constructors
		//Internal Constructors

		internal ImGearPDFBasArray(IntPtr peer)
		{
			this.peer = peer;
		}

		/// <summary>
		/// Internal code that already holds a PDFDocumentCore uses this constructor, while the
		/// public constructor below reaches the same core through ImGearPDFDocument.Core.
		/// </summary>
		internal ImGearPDFBasArray(PDFDocumentCore document, Boolean isIndirect, UInt32 length)
		{
			try
			{
				// isIndirect becomes 1 or 0 because the native function takes a UInt16 flag, and
				// length is passed through unchanged.
				peer = CCosArray_Create(document.peer, isIndirect ? (UInt16)1 : (UInt16)0, length);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
		}

		//Public Constructors

		public ImGearPDFBasArray(ImGearPDFDocument document, Boolean isIndirect, UInt32 length)
		{
			try
			{
				peer = CCosArray_Create(document.Core.peer, isIndirect ? (UInt16)1 : (UInt16)0, length);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
		}

		//Properties
		//Public Properties

		public Int32 Length
		{
			get
			{
                // Stays 0 if the native call throws and HandleException returns.
                Int32 result = 0;
				try
				{
					result = CCosArray_GetLength(peer);
				}
				catch(Exception e)
				{
					HandleException(e);
				}
				return result;
			}
		}

		//Methods

		public void Put(Int32 index, ImGearPDFBasObj value)
		{
			try
			{
				// Stores the element's native handle, so value must not be null, because its peer
				// is read before the call.
				CCosArray_Put(peer, index, value.peer);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
		}

		/// <summary>
		/// PutInt, PutFixed and PutBool build the scalar in place from a plain value rather than
		/// from a wrapper, with isIndirect mapped to 1 or 0.
		/// </summary>
		public void PutInt(Int32 index, Boolean isIndirect, Int32 value)
		{
			try
			{
				CCosArray_PutInt(peer, index, isIndirect ? (UInt16)1 : (UInt16)0, value);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
		}

		public void PutFixed(Int32 index, Boolean isIndirect, Int32 value)
		{
			try
			{
				CCosArray_PutFixed(peer, index, isIndirect ? (UInt16)1 : (UInt16)0, value);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
		}

		public void PutBool(Int32 index, Boolean isIndirect, Boolean value)
		{
			try
			{
				// Both the indirect flag and the value cross as UInt16 1 or 0.
				CCosArray_PutBool(peer, index, isIndirect ? (UInt16)1 : (UInt16)0, value ? (UInt16)1 : (UInt16)0);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
		}

		public void PutName(Int32 index, Boolean isIndirect, ImGearPDFAtom name)
		{
			try
			{
				// Only the atom's handle is passed, so the stored name is whatever the atom was
				// created from.
				CCosArray_PutName(peer, index, isIndirect ? (UInt16)1 : (UInt16)0, name.peer);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
		}

		/// <summary>
		/// index is unsigned here, while Put and RemoveAt take Int32.
		/// </summary>
		public ImGearPDFBasObj Get(UInt32 index)
		{
			ImGearPDFBasObj result = null;
			try
			{
				// Create reads the native type of the returned handle and builds the matching
				// wrapper subclass, and a type it does not list gives null.
				result = ImGearPDFBasObj.Create(CCosArray_Get(peer, index));
			}
			catch(Exception e)
			{
				HandleException(e);
			}
			return result;
		}

		public void Remove(ImGearPDFBasObj value)
		{
			try
			{
				// Removal is by object handle, unlike RemoveAt, which works by position.
				CCosArray_Remove(peer, value.peer);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
		}

		public void RemoveAt(Int32 index)
		{
			try
			{
				CCosArray_RemoveNth(peer, index);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
		}

	}
}
