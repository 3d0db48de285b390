using System;
using System.Runtime.InteropServices;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// The ImGearPDEXObject class represents an XObject element.
	/// </summary>
	public sealed class ImGearPDEXObject : ImGearPDEElement
	{
		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPDEXObject_Create(IntPtr hValue);

		/// <summary>
		/// Constructs an XObject.
		/// </summary>
		/// <param name="value">A value of the object.</param>
		public ImGearPDEXObject(ImGearPDFBasObj value)
		{
			try
			{
				// A null value throws here and is routed to the shared handler, leaving C unset.
				C = CPDEXObject_Create(value.C);
			}
			catch (Exception e)
			{
				PB(e);
			}
		}

		/// <summary>
		/// Wraps an existing native handle without creating a new XObject.
		/// </summary>
		internal ImGearPDEXObject(IntPtr pHandle)
		{
			C = pHandle;
		}
	}
}
