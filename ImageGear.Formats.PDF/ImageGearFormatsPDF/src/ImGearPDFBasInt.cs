/*
 * Wraps a native integer object. The public constructor creates one in the given document with
 * isIndirect mapped to 1 or 0, and the internal constructor adopts an existing handle, as
 * ImGearPDFBasObj.Create does.
 */
using System;
using System.Runtime.InteropServices;
using System.Security.Permissions;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Summary description for ImGearPDFBasInt.
	/// </summary>
	public sealed class ImGearPDFBasInt : ImGearPDFBasObj
	{
		[DllImport("igPDF20nu.dll")]
		private static extern Int32 CCosInt_GetVal(IntPtr arg);

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CCosInt_Create(IntPtr arg0, UInt16 arg1, Int32 arg2);

	
		//Constructors
		//Internal Constructors

		internal ImGearPDFBasInt(IntPtr peer)
		{
			this.peer = peer;
		}

		//Public Constructors

		public ImGearPDFBasInt(ImGearPDFDocument document, Boolean isIndirect, Int32 value)
		{
			try
			{
				peer = CCosInt_Create(document.Core.peer, isIndirect ? (UInt16)1 : (UInt16)0, value);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
		}

		//Properties
		//Public Properties

		public Int32 Value
		{
			get
			{
                // Returned as 0 if the native read throws and HandleException returns.
                Int32 result = 0;
				try
				{
					result = CCosInt_GetVal(peer);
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
