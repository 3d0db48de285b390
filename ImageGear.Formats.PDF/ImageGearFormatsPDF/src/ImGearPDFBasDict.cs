/*
 * Wraps a native dictionary object whose keys are ImGearPDFAtom handles and whose values are
 * native objects. A new dictionary is created in a document from either a PDFDocumentCore or an
 * ImGearPDFDocument, and an existing one is adopted by handle, as ImGearPDFBasObj.Create and
 * ImGearPDFBasStream.Dict do. Each method passes the dictionary handle and the key's peer to the
 * native library, and exceptions go to HandleException. Known reports whether a key is present, so
 * it can be checked before Get or Remove.
 */
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Security.Permissions;
using ImageGear.Formats.PDF.Internal;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Summary description for ImGearPDFBasDict.
	/// </summary>
	public sealed class ImGearPDFBasDict : ImGearPDFBasObj
	{
		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CCosDict_Create(IntPtr arg0, UInt16 arg1, UInt32 arg2);

		[DllImport("igPDF20nu.dll")]
		private static extern void CCosDict_Put(IntPtr arg0, IntPtr arg1, IntPtr arg2);

		[DllImport("igPDF20nu.dll")]
		private static extern void CCosDict_PutInt(IntPtr arg0, IntPtr arg1, UInt16 arg2, Int32 arg3);

		[DllImport("igPDF20nu.dll")]
		private static extern void CCosDict_PutFixed(IntPtr arg0, IntPtr arg1, UInt16 arg2, Int32 arg3);

		[DllImport("igPDF20nu.dll")]
		private static extern void CCosDict_PutBool(IntPtr arg0, IntPtr arg1, UInt16 arg2, UInt16 arg3);

		[DllImport("igPDF20nu.dll")]
		private static extern void CCosDict_PutName(IntPtr arg0, IntPtr arg1, UInt16 arg2, IntPtr arg3);

		[DllImport("igPDF20nu.dll")]
		private static extern Boolean CCosDict_Known(IntPtr arg0, IntPtr arg1);

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CCosDict_Get(IntPtr arg0, IntPtr arg1);

		[DllImport("igPDF20nu.dll")]
		private static extern void CCosDict_Remove(IntPtr arg0, IntPtr arg1);
	
		//Constructors
		//Internal Constructors

		internal ImGearPDFBasDict(IntPtr peer)
		{
			this.peer = peer;
		}

		/// <summary>
		/// length is passed unchanged to the native create call, and isIndirect is mapped to 1 or
		/// 0.
		/// </summary>
		internal ImGearPDFBasDict(PDFDocumentCore document, Boolean isIndirect, UInt32 length)
		{
			try
			{
				peer = CCosDict_Create(document.peer, isIndirect ? (UInt16)1 : (UInt16)0, length);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
		}

		//Public Constructors

		public ImGearPDFBasDict(ImGearPDFDocument document, Boolean isIndirect, UInt32 length)
		{
			try
			{
				peer = CCosDict_Create(document.Core.peer, isIndirect ? (UInt16)1 : (UInt16)0, length);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
		}

		//Methods

		public void Put(ImGearPDFAtom key, ImGearPDFBasObj value)
		{
			try
			{
				// Both key and value must be non-null wrappers, because their peers are read
				// before the native call.
				CCosDict_Put(peer, key.peer, value.peer);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
		}

		/// <summary>
		/// PutInt, PutFixed, PutBool and PutName build the value natively from a plain value or an
		/// atom, so no separate wrapper is needed, and isIndirect maps to 1 or 0.
		/// </summary>
		public void PutInt(ImGearPDFAtom key, Boolean isIndirect, Int32 value)
		{
			try
			{
				CCosDict_PutInt(peer, key.peer, isIndirect ? (UInt16)1 : (UInt16)0, value);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
		}

		public void PutFixed(ImGearPDFAtom key, Boolean isIndirect, Int32 value)
		{
			try
			{
				CCosDict_PutFixed(peer, key.peer, isIndirect ? (UInt16)1 : (UInt16)0, value);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
		}

		public void PutBool(ImGearPDFAtom key, Boolean isIndirect, Boolean value)
		{
			try
			{
				// The boolean value crosses as UInt16 1 or 0, like the indirect flag.
				CCosDict_PutBool(peer, key.peer, isIndirect ? (UInt16)1 : (UInt16)0, value ? (UInt16)1 : (UInt16)0);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
		}

		public void PutName(ImGearPDFAtom key, Boolean isIndirect, ImGearPDFAtom name)
		{
			try
			{
				CCosDict_PutName(peer, key.peer, isIndirect ? (UInt16)1 : (UInt16)0, name.peer);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
		}

		public Boolean Known(ImGearPDFAtom key)
		{
			// Reported as false if the native call throws and HandleException returns.
			Boolean result = false;
			try
			{
				result = CCosDict_Known(peer, key.peer);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
			return result;
		}

		public ImGearPDFBasObj Get(ImGearPDFAtom key)
		{
			ImGearPDFBasObj result = null;
			try
			{
				// The returned handle is wrapped by ImGearPDFBasObj.Create according to its native
				// type, which gives null for a type it does not list.
				result = ImGearPDFBasObj.Create(CCosDict_Get(peer, key.peer));
			}
			catch(Exception e)
			{
				HandleException(e);
			}
			return result;
		}

		public void Remove(ImGearPDFAtom key)
		{
			try
			{
				// Removes the entry stored under the key's handle.
				CCosDict_Remove(peer, key.peer);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
		}
	}
}
