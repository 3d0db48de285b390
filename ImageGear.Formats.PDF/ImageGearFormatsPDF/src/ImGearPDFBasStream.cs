/*
 * Wraps a native stream object and reads its bytes and its dictionary from the native library. A
 * new stream is made from a document core and an ImGearPDFStream, and an existing one is adopted
 * by handle.
 */
using System;
using System.Runtime.InteropServices;
using System.Security.Permissions;
using ImageGear.Formats.PDF.Internal;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Summary description for ImGearPDFBasStream.
	/// </summary>
	public sealed class ImGearPDFBasStream : ImGearPDFBasObj
	{
		[DllImport("igPDF20nu.dll")]
		private static extern Int32 CCosStream_GetVal(IntPtr arg0, [MarshalAs(UnmanagedType.LPArray)] Byte[] arg1, Int32 arg2, ref Int32 arg3);

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CCosStream_GetDict(IntPtr arg0);

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CCosStream_Create(IntPtr arg0, IntPtr arg1);

	
		//Constructors
		//Internal Constructors

		internal ImGearPDFBasStream(IntPtr peer)
		{
			this.peer = peer;
		}

		internal ImGearPDFBasStream(PDFDocumentCore document, ImGearPDFStream stream)
		{
			try
			{
				peer = CCosStream_Create(document.peer, stream.peer);
			}
			catch(Exception e)
			{
				HandleException(e);
			}
		}

		//Properties
		//Public Properties

		public Byte[] Value
		{
			get
			{
                Byte[] result = null;
				try
				{
					int len = 0;
					// The first call passes a null buffer of size 0 so that the native side fills
					// len with the byte count, and the second call copies into an array of exactly
					// that size. An empty stream gives a zero-length array.
					Int32 resData = CCosStream_GetVal(peer, null, 0, ref len);
					result = new Byte[len];
					resData = CCosStream_GetVal(peer, result, result.Length, ref len);
				}
				catch(Exception e)
				{
					HandleException(e);
				}
				return result;
			}
		}

		public ImGearPDFBasDict Dict
		{
			get
			{
				ImGearPDFBasDict result = null;
				try
				{
					// The local named peer hides the field, so base.peer supplies the stream's own
					// handle.
					IntPtr peer = CCosStream_GetDict(base.peer);
					// The handle is wrapped directly as ImGearPDFBasDict, without the type check
					// in ImGearPDFBasObj.Create.
					result = new ImGearPDFBasDict(peer);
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
