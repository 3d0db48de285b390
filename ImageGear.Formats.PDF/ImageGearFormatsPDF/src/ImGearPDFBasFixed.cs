/*
 * Wraps a native fixed-point number object that is either created in a document or adopted from an
 * existing handle. The value travels as a raw Int32 in both directions, with no conversion on this
 * side.
 */
using System;
using System.Runtime.InteropServices;
using System.Security.Permissions;
using ImageGear.Formats.PDF.Internal;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Summary description for ImGearPDFBasFixed.
	/// </summary>
	public sealed class ImGearPDFBasFixed : ImGearPDFBasObj
	{
		[DllImport("igPDF20nu.dll")]
		private static extern Int32 CCosFixed_GetVal(IntPtr arg);

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CCosFixed_Create(IntPtr arg0, UInt16 arg1, Int32 arg2);

	
		//Constructors
        //Internal Constructors

		internal ImGearPDFBasFixed(IntPtr peer)
		{
			this.peer = peer;
		}

		/// <summary>
		/// Internal route that takes a PDFDocumentCore, while the public constructor reaches the
		/// same native create call through document.Core.
		/// </summary>
		internal ImGearPDFBasFixed(PDFDocumentCore document, Boolean isIndirect, Int32 value)
		{
			try
			{
				this.peer = CCosFixed_Create(document.peer, isIndirect ? (UInt16)1 : (UInt16)0, value);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
		}

		public ImGearPDFBasFixed(ImGearPDFDocument document, Boolean isIndirect, Int32 value)
		{
			try
			{
				peer = CCosFixed_Create(document.Core.peer, isIndirect ? (UInt16)1 : (UInt16)0, value);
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
                // Stays 0 when the native read throws and HandleException returns, so a caller
                // sees 0 both for a stored zero and for a read that failed.
                Int32 result = 0;
				try
				{
					result = CCosFixed_GetVal(peer);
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
