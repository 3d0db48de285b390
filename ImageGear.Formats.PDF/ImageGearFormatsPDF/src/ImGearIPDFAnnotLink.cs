/*
 * Wraps a native link-annotation handle held in m_hAnnot. Each accessor and GetDictionary passes
 * that handle to a native export, catches any exception and hands it to Report, then returns a
 * default instead of throwing. The defaults are null, an unfilled rectangle or NONE. _Dispose
 * releases the native annotation through the same handle.
 */
using System;
using System.Runtime;
using System.Runtime.InteropServices;
using System.Security;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageGear.Formats.PDF
{
	internal sealed class ImGearIPDFAnnotLink : ImGearPDFObject
	{
		public ImGearPDFAtom Subtype
		{
			get
			{
				ImGearPDFAtom value = null;
				try
				{
					IntPtr atom = CPDAnnotation_GetSubtype(m_hAnnot);
					value = new ImGearPDFAtom(atom);
				}
				catch (Exception e)
				{
					this.Report(e);
				}
				return value;
			}
		}
		public ImGearPDFFixedRect Rect
		{
			get
			{
				// The rectangle is created here and filled in place by the native call through
				// [In,Out] marshaling. If that call throws, the caller gets it as constructed.
				ImGearPDFFixedRect rect = new ImGearPDFFixedRect();
				try
				{
					CPDAnnotation_GetRect(m_hAnnot, rect);
				}
				catch (Exception e)
				{
					this.Report(e);
				}
				return rect;
			}
		}
		public ImGearPDFAnnotFlag Flags
		{
			get
			{
				ImGearPDFAnnotFlag value = ImGearPDFAnnotFlag.NONE;
				try
				{
					value = CPDAnnotation_GetFlags(m_hAnnot);
				}
				catch (Exception e)
				{
					this.Report(e);
				}
				return value;
			}
			set
			{
				try
				{
					CPDAnnotation_SetFlags(m_hAnnot, value);
				}
				catch (Exception e)
				{
					this.Report(e);
				}
			}
		}
		
		[DllImport("igPDF20nu.dll")]
		static extern private IntPtr CPDAnnotation_GetSubtype(IntPtr pThis);
		[DllImport("igPDF20nu.dll")]
		static extern private void CPDAnnotation_GetRect (IntPtr pThis, [In,Out, MarshalAs(UnmanagedType.LPStruct)] ImGearPDFFixedRect pRect);
		[DllImport("igPDF20nu.dll")]
		static extern private ImGearPDFAnnotFlag CPDAnnotation_GetFlags (IntPtr pThis);
		[DllImport("igPDF20nu.dll")]
		static extern private void CPDAnnotation_SetFlags (IntPtr pThis, ImGearPDFAnnotFlag flags);
		[DllImport("igPDF20nu.dll")]
		static extern private void CPDAnnotation_Delete (IntPtr pThis);
		[DllImport("igPDF20nu.dll")]
		static extern private IntPtr CPDAnnotation_GetCosObj (IntPtr pThis);
		/// <summary>
		/// Frees the native annotation that m_hAnnot refers to. The handle field itself is left
		/// unchanged.
		/// </summary>
		internal override 
		void _Dispose() {
			CPDAnnotation_Delete(m_hAnnot);
		}
		/// <summary>
		/// The handle is stored without any check, so a zero handle reaches each native call as is.
		/// </summary>
		internal ImGearIPDFAnnotLink (IntPtr phAnnot) { 
			m_hAnnot = phAnnot; 
		}
		/// <summary>
		/// Returns null if the native lookup or CreateFromHandle throws, after the exception is
		/// passed to Report.
		/// </summary>
		public ImGearPDFBasObj GetDictionary() {
			ImGearPDFBasObj dictionary = null;
			try
			{
				dictionary = ImGearPDFBasObj.CreateFromHandle(CPDAnnotation_GetCosObj(m_hAnnot));
			}
			catch (Exception e)
			{
				this.Report(e);
			}
			return dictionary;
		}
	}
}
