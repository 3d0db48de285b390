using System;
using System.Runtime.InteropServices;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// The ImGearPDEShading class represents a smooth shading element.
	/// </summary>
	public sealed class ImGearPDEShading : ImGearPDEElement
	{
		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPDEShading_Create(IntPtr hDictionary, [In] ImGearPDFFixedMatrix matrix);

		/// <summary>
		/// Constructs a shading instance.
		/// </summary>
		/// <param name="dictionary"> A shading dictionary, not an indirect reference to one. </param>
		/// <param name="matrix">An optional transformation matrix that maps the 
		/// shading's target coordinates to the current environment coordinates.</param>
		public ImGearPDEShading(ImGearPDFBasObj dictionary, ImGearPDFFixedMatrix matrix)
		{
			try
			{
				// The dictionary must be a direct shading dictionary, and both arguments are
				// marshalled by value.
				C = CPDEShading_Create(dictionary.C, matrix);
			}
			catch (Exception e)
			{
				PB(e);
			}
		}

		[DllImport("igPDF20nu.dll")]
		private static extern IntPtr CPDEShading_GetDict(IntPtr hShading);

		/// <summary>
		/// This method retrieves the shading dictionary. 
		/// </summary>
		/// <returns> The shading dictionary. </returns>
		public ImGearPDFBasDict GetDictionary()
		{
			ImGearPDFBasDict retVal = null;
			try
			{
				// A zero dictionary handle still produces a wrapper.
				retVal = new ImGearPDFBasDict(CPDEShading_GetDict(C));
			}
			catch (Exception e)
			{
				PB(e);
			}
			return retVal;
		}

		/// <summary>
		/// Wraps an existing native handle without creating a new shading.
		/// </summary>
		internal ImGearPDEShading(IntPtr pHandle)
		{
			C = pHandle;
		}
	}
}
