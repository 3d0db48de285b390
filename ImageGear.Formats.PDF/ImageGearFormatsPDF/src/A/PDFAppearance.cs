/*
 * Wraps a native appearance object created from a ratio and a box, and lets text be built on it.
 * The intended sequence is BeginText, one or more AddTextItem calls, EndText, then WriteTo to read
 * the result back as a string. Each method forwards to one native call on the handle in mpCAS and
 * sends exceptions to CPB. Only the constructor and the cleanup override handle failures
 * differently.
 */
using System;
using System.Runtime.InteropServices;
using System.Text;

namespace A
{
	internal class PDFAppearance : ImageGear.Formats.PDF.ImGearPDFObject
	{
		#region Constructor

		public PDFAppearance(
			System.Double ratio,
			ImageGear.Formats.PDF.ImGearPDFFixedRect appearanceBox
			):
			base()
		{
			// The ratio and box go straight to the native creator; this call sits outside any try,
			// so a failure here reaches the caller.
			mpCAS = IgPDFCPDFAppearance_Create(ratio, appearanceBox);
		}

		#endregion

		#region DLL

		[DllImport("igPDF20nu.dll", EntryPoint="CPDFAppearance_Create")]
		private static extern IntPtr IgPDFCPDFAppearance_Create(
			[In]double ratio,
			[In]ImageGear.Formats.PDF.ImGearPDFFixedRect mediaBox);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDFAppearance_Delete")]
		private static extern void IgPDFCPDFAppearance_Delete(
			IntPtr pAppearance);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDFAppearance_BeginText")]
		private static extern void IgPDFCPDFAppearance_BeginText(
			IntPtr pAppearance);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDFAppearance_AddTextItem")]
		private static extern void IgPDFCPDFAppearance_AddTextItem(
			IntPtr pAppearance,
			IntPtr extendPackage,
			IntPtr resPackage,
			[MarshalAs(UnmanagedType.LPStr)] string text,
			[MarshalAs(UnmanagedType.LPStr)] string fontName,
			System.Single fontSize,
			System.Int32 renderingMode,
			System.Byte r,
			System.Byte g,
			System.Byte b);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDFAppearance_EndText")]
		private static extern void IgPDFCPDFAppearance_EndText(
			IntPtr pAppearance);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDFAppearance_WriteTo")]
		private static extern System.Int32 IgPDFCPDFAppearance_WriteTo(
			IntPtr pAppearance,
			[In, Out, MarshalAs(UnmanagedType.LPStr)] StringBuilder buffer);

		#endregion

		#region Implementation of ImGearPDFObject

		internal override void Internal_CleanUpPDF(
			)
		{
			// Cleanup discards any exception silently instead of passing it to CPB.
			try{
				PDFAppearance.IgPDFCPDFAppearance_Delete(mpCAS);
			}catch(Exception){}
		}
		#endregion

		#region Implementation

		public void BeginText()
		{
			try{
				IgPDFCPDFAppearance_BeginText(mpCAS);
			}catch(Exception e){
				CPB(e);
			}
		}

		public void AddTextItem(
			DBD extendPackage,
			ImageGear.Formats.PDF.ImGearPDFBasDict resPackage,
			string text,
			string fontName,
			System.Single fontSize,
			System.Int32 renderingMode,
			System.Byte r,
			System.Byte g,
			System.Byte b)
		{
			try{
				// Only the native handles of the two package objects are passed on; a null
				// extendPackage or resPackage throws on its mpCAS access, and that exception goes
				// to CPB.
				IgPDFCPDFAppearance_AddTextItem(
					this.mpCAS,
					extendPackage.mpCAS,
					resPackage.mpCAS,
					text,
					fontName,
					fontSize,
					renderingMode,
					r, g, b); 
			}catch(Exception e){
				CPB(e);
			}
		}

		public void EndText()
		{
			try{
				IgPDFCPDFAppearance_EndText(mpCAS);
			}catch(Exception e){
				CPB(e);
			}
		}

		public void WriteTo(
			ref string s)
		{
			try{
				// The first call uses a null buffer to get the needed length, and the second call
				// fills a builder of that capacity.
				int length = IgPDFCPDFAppearance_WriteTo(mpCAS, null);
				StringBuilder sb = new StringBuilder(length);
				IgPDFCPDFAppearance_WriteTo(mpCAS, sb);
				// The text is appended to what s already holds, so several appearances can be
				// gathered in one string; a null s acts as empty in the concatenation.
				s = s + sb.ToString();
			}catch(Exception e){
				CPB(e);
			}
		}
		#endregion
	}
}
