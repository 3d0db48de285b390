using System;
using System.Text;
using System.Runtime.InteropServices;
using ImageGear.Core;

namespace A
{
	/// <summary>
	/// Wraps a native text value built from or handed in as a handle; the handle is deleted on
	/// cleanup.
	/// </summary>
	internal class CASText : ImageGear.Formats.PDF.ImGearPDFObject
	{
		#region Constructor

		public CASText(
			System.IntPtr pI
			):
			base()
		{
			mpCAS = pI;
		}

		public CASText(
			System.String value
			):
			base()
		{
			try{
				// The string is marshalled as ANSI, and the length passed is its byte count.
				mpCAS = IgPDFCASText_Create(value, System.Text.Encoding.Default.GetByteCount(value));
			}catch(Exception e){
				CPB(e);
			}
		}

		#endregion

        #region Implementation of ImGearPDFObject

		internal override void Internal_CleanUpPDF(
			)
		{
			IgPDFCASText_Delete(mpCAS);
		}
        #endregion

        #region External Function Definitions

		[DllImport("igPDF20nu.dll", EntryPoint="CASText_Create", CharSet=CharSet.Ansi)]
		private static extern IntPtr IgPDFCASText_Create( 
			[In, MarshalAs(UnmanagedType.LPStr)] string textValue, 
			int len );

		[DllImport("igPDF20nu.dll", EntryPoint="CASText_Delete")]
		private static extern void IgPDFCASText_Delete( IntPtr pCASText);

		[DllImport("igPDF20nu.dll", EntryPoint="CASText_GetText", CharSet=CharSet.Ansi)]
		private static extern void IgPDFCASText_GetText(
			IntPtr pI,
			[In, Out, MarshalAs(UnmanagedType.LPStr)] StringBuilder buffer,
			int bufferSize,
			ref int textSize);

		/// <param name="pI"></param>
		/// <param name="buffer"></param>
		/// <param name="bufferSize"></param>
		/// <param name="pNullText">Should always be NULL.</param>
		[DllImport("igPDF20nu.dll", EntryPoint="CASText_GetText", CharSet=CharSet.Ansi)]
		private static extern void IgPDFCASText_GetText(
			IntPtr pI,
			[In, Out, MarshalAs(UnmanagedType.LPStr)] StringBuilder buffer,
			int bufferSize,
			IntPtr pNullText);

        #endregion

        #region Public interface

		/// <summary>
		/// Gets the value of the text within this package.
		///</summary>
		/// <returns>The text in this instance.</returns>
		/// <GROUP>PDF_API_BASIC_TYPE</GROUP>
		public System.String GetText(
			)
		{
			System.String stringValue = null;
			try{
				System.Text.StringBuilder textMemory = null;
				int bufferTextSize = 0;
				// The first call with no buffer only asks for the text size.
				IgPDFCASText_GetText(mpCAS, null, 0, ref bufferTextSize);

				// Create the buffer large enough to contain the text.
				textMemory = new System.Text.StringBuilder(bufferTextSize+1);
				IgPDFCASText_GetText(mpCAS, textMemory, bufferTextSize, IntPtr.Zero);
				// Stays null if either native call throws.
				stringValue = textMemory.ToString();
				//This extra code is needed because marshalling
				//is padding the string with extra \0
				if (stringValue.Length > bufferTextSize)
					stringValue = stringValue.Substring(0, bufferTextSize);
			}catch(Exception e){
				CPB(e);
			}
			return stringValue;
		}
        #endregion

	}
}
