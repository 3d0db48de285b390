/*
 * Wraps a native text-style handle so managed code can read the style's font size, and deletes
 * that native object in ReleaseHandle.
 */
using System;
using System.Runtime.InteropServices;
using ImageGear.Formats.PDF;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Represents PDF text-style information
	/// </summary>
	public sealed class ImGearPDFStyle: ImGearPDFObject
	{
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDStyle_GetFontSize")]
		private static extern int CPDStyle_GetFontSize(IntPtr style);
        [DllImport("IGPDF17nu.dll", EntryPoint = "CPDStyle_Delete")]
        private static extern void CPDStyle_Delete(IntPtr style);

		#region Public Members
		public int FontSize
		{
			get
			{
				// Starts at 0, so the getter returns 0 when the native call throws and
				// OnGearException returns without rethrowing.
				int sz = 0;
				try
				{
					sz = CPDStyle_GetFontSize(m_obj);
				}
				catch (Exception e)
				{
					// Throw the exception
					this.OnGearException(e);
				}
				return sz;
			}
		}

		#endregion

		//Constructors////////////////////////////////////////////////////////
		internal  ImGearPDFStyle(IntPtr obj)
		{
			// save the object
			m_obj = obj;																	
		}

		/// <summary>
		/// Frees the native style that m_obj points to through CPDStyle_Delete.
		/// </summary>
		internal override void ReleaseHandle()
		{
			// release internal object
			CPDStyle_Delete(m_obj);		
		}	

	}
}
