using System;
using System.Runtime.InteropServices;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// The ImGearPDEPostScript class represents PostScript XObjects, which contain PostScript code for output to PostScript printers.
	/// </summary>
	public sealed class ImGearPDEPostScript : ImGearPDEElement
	{
		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPDEPS_Create([In] ImGearPDEPSAttrs attribs, IntPtr hDataStreamObj, byte[] pImageData, int nImageSize);
		
		/// <summary>
		/// Constructs a PostScript XObject.
		/// </summary>
		/// <param name="attributes"> Specifies the value of its attributes. </param>
		/// <param name="dataStream"> Specifies the value of its data stream. </param>
		/// <param name="data">Specifies the value of the data.</param>
		public ImGearPDEPostScript(ImGearPDEPSAttrs attributes, ImGearPDFStream dataStream, byte[] data)
		{
			try
			{
				// The data stream is optional and passed as a zero handle when null, but data must
				// be non-null because its length is read.
				C = CPDEPS_Create(attributes, (dataStream == null) ? IntPtr.Zero : dataStream.C, data, data.Length);
			}
			catch (Exception e)
			{
				PB(e);
			}
		}

		[DllImport("igPDF20nu.dll")]
		private static extern void CPDEPS_GetAttrs(IntPtr hPSObject, [In, Out] ImGearPDEPSAttrs pioAttribs);

		/// <summary>
		/// Returns the PostScript XObject's attributes.
		/// </summary>
		/// <returns>The PostScript XObject's attributes. </returns>
		public ImGearPDEPSAttrs GetAttributes()
		{
			// Attributes are filled in place; if the call fails the default-constructed value is
			// returned.
			ImGearPDEPSAttrs retVal = new ImGearPDEPSAttrs();
			try
			{
				CPDEPS_GetAttrs(C, retVal);
			}
			catch (Exception e)
			{
				PB(e);
			}
			return retVal;
		}

		[DllImport("igPDF20nu.dll")]
		private static extern int CPDEPS_GetData(IntPtr hPSObject, [MarshalAs(UnmanagedType.LPArray)] byte[] pData, int nMaxSize, int offset);

		/// <summary>
		/// Returns the object's data.
		/// </summary>
		/// <param name="offset"> Specifies the zero-based starting position in the content stream of the data to retrieve. </param>
		/// <returns> The object's data. </returns>
		public byte[] GetData(int offset)
		{
			byte[] retVal = null;
			try
			{
				// The first call with a null buffer and size 0 asks for the byte count from the
				// offset; the second call fills a buffer of exactly that size.
				int byteCount = CPDEPS_GetData(C, null, 0, offset);
				retVal = new byte[byteCount];
				CPDEPS_GetData(C, retVal, retVal.Length, offset);
			}
			catch (Exception e)
			{
				PB(e);
			}
			return retVal;
		}

		[DllImport("igPDF20nu.dll")]
		private static extern void CPDEPS_SetData(IntPtr hPSObject, [MarshalAs(UnmanagedType.LPArray)] byte[] pData, int cbCount);

		/// <summary>
		/// Sets the data in the object.
		/// </summary>
		/// <param name="data"> The data to set in the object. </param>
		public void SetData(byte[] data)
		{
			try
			{
				// Data must be non-null; the whole array length is sent.
				CPDEPS_SetData(C,data, data.Length);
			}
			catch (Exception e)
			{
				PB(e);
			}
		}

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPDEPS_GetDataStream(IntPtr hPSObject);

		/// <summary>
		/// Returns the data stream of the object.
		/// </summary>
		/// <returns> The data stream of the object. </returns>
		public ImGearPDFStream GetDataStream()
		{
			ImGearPDFStream retVal = null;
			try
			{
				// A zero stream handle still yields a wrapper.
				retVal = new ImGearPDFStream(CPDEPS_GetDataStream(C));
			}
			catch (Exception e)
			{
				PB(e);
			}
			return retVal;
		}

		[DllImport("igPDF20nu.dll")]
		private static extern void CPDEPS_SetDataStream(IntPtr hPSObject, IntPtr hDataStreamObj);

		/// <summary>
		/// Sets the data stream in the object.
		/// </summary>
		/// <param name="dataStream"> The data stream to set in the object. </param>
		public void SetDataStream(ImGearPDFStream dataStream)
		{
			try
			{
				CPDEPS_SetDataStream(C,dataStream.C);
			}
			catch (Exception e)
			{
				PB(e);
			}
		}

		/// <summary>
		/// Wraps an existing native handle without creating a new PostScript object.
		/// </summary>
		internal ImGearPDEPostScript(IntPtr pHandle)
		{
			C = pHandle;
		}
	}
}
