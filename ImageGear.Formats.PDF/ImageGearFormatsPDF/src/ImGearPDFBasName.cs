/*
 * Wraps a native name object built from an ImGearPDFAtom, and Value turns the stored name back
 * into an atom that wraps the handle returned by the native library.
 */
using System;
using System.Runtime.InteropServices;
using System.Security.Permissions;
using ImageGear.Formats.PDF.Internal;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Summary description for ImGearPDFBasName.
	/// </summary>
	public sealed class ImGearPDFBasName : ImGearPDFBasObj
	{
		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CCosName_GetVal(IntPtr arg0);

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CCosName_Create(IntPtr arg0, UInt16 arg1, IntPtr arg2);

	
		//Constructors
		//Internal Constructors

		internal ImGearPDFBasName(IntPtr peer)
		{
			this.peer = peer;
		}

		/// <summary>
		/// Only the atom's peer is passed, so the name must already exist as an atom.
		/// </summary>
		internal ImGearPDFBasName(PDFDocumentCore document, Boolean isIndirect, ImGearPDFAtom name)
		{
			try
			{
				peer = CCosName_Create(document.peer, isIndirect ? (UInt16)1 : (UInt16)0, name.peer);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
		}

		//Public Constructors

		public ImGearPDFBasName(ImGearPDFDocument document, Boolean isIndirect, ImGearPDFAtom name)
		{
			try
			{
				peer = CCosName_Create(document.Core.peer, isIndirect ? (UInt16)1 : (UInt16)0, name.peer);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
		}

		//Properties
		//Public Properties

		public ImGearPDFAtom Value
		{
			get
			{
                // null is returned if the native call throws and HandleException returns.
                ImGearPDFAtom result = null;
				try
				{
					// Each read makes a new ImGearPDFAtom around the returned handle, and its
					// String property gives the text.
					result = new ImGearPDFAtom(CCosName_GetVal(peer));
				}
				catch(Exception e)
				{
					HandleException(e);
				}
				return result;
			}
		}
	}
}
