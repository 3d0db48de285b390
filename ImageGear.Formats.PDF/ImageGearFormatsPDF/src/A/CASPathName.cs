/*
 * Holds a native path-name pointer given by the caller and, in its cleanup override, passes that
 * pointer to the native delete function, sending any exception to CPB.
 */
using System;
using System.Runtime.InteropServices;

namespace A
{
	internal class CASPathName : ImageGear.Formats.PDF.ImGearPDFObject
	{
		#region Constructor

		public CASPathName(
			System.IntPtr pI
			):
			base()
		{
			mpCAS = pI;
		}

		#endregion

        #region Implementation of ImGearPDFObject

		internal override void Internal_CleanUpPDF(
			)
		{
			try{
				CASPathName.IgPDFCASPathName_Delete(mpCAS);
			}catch(Exception e){
				CPB(e);
			}
		}
        #endregion

        #region External Function Definitions
		[DllImport("igPDF20nu.dll", EntryPoint="CASPathName_Delete")]
		private static extern void IgPDFCASPathName_Delete(IntPtr pCASPathItem);
		#endregion

	}
}
