/*
 * Wraps a native boolean object, either adopting an existing handle from ImGearPDFBasObj.Create or
 * creating a new one in a document through the native library, and Value reads it back.
 */
using System;
using System.Runtime.InteropServices;
using System.Security.Permissions;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Summary description for ImGearPDFBasBool.
	/// </summary>
	public sealed class ImGearPDFBasBool : ImGearPDFBasObj
	{
		[DllImport("igPDF20nu.dll")]
		private static extern Boolean CCosBool_GetVal(IntPtr arg);

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CCosBool_Create(IntPtr arg0, UInt16 arg1, UInt16 arg2);
	

		//Constructors
		//Internal Constructors

		internal ImGearPDFBasBool(IntPtr peer)
		{
			this.peer = peer;
		}
		//Public Constructors

		public ImGearPDFBasBool(ImGearPDFDocument document, Boolean isIndirect, Boolean value) 
		{
			try
			{
				// The indirect flag and the value both cross as UInt16 1 or 0, and the document is
				// given by its core handle.
				peer = CCosBool_Create(document.Core.peer, isIndirect ? (UInt16)1 : (UInt16)0, value ? (UInt16)1 : (UInt16)0);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
		}

		//Properties
		//Public Properties

		public Boolean Value
		{
			get
			{
                // Returned as false when the native call throws and HandleException returns.
                Boolean result = false;
				try
				{
					result = CCosBool_GetVal(peer);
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
