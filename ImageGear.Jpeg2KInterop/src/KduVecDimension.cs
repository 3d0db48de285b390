/*
 * Wraps the native vector-dimension list that Jp2Source2.GetPages returns in vect_dims. It only
 * creates its native object from that pointer and frees it with DeleteCKduVecDim, and exposes no
 * members for reading it.
 */
namespace ImageGear.Jpeg2KInterop {
	using System;
	using System.Runtime.InteropServices;

	internal class KduVecDimension : NativeObjectBase
	{

		/******************************************************************************
			CKduVecDim interface
		******************************************************************************/

		//
		// CKduVecDim CreateCKduVecDim( CKduVecDim other );
		//
		[DllImport("IGJPEG2K14w.dll")]
		private static extern IntPtr CreateCKduVecDim(IntPtr NativeVecDim);
		
		public KduVecDimension(IntPtr NativeVecDim)
		{
			try
			{
				NativeObject = CreateCKduVecDim(NativeVecDim);
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
		}
		//
		// void DeleteCKduVecDim( CKduVecDim pCKduVecDim);
		//
		[DllImport("IGJPEG2K14w.dll")]
		private static extern void DeleteCKduVecDim(IntPtr pNativeObject);
		
		/// <summary>
		/// Any exception from DeleteCKduVecDim is discarded so cleanup does not throw.
		/// </summary>
		protected override void DeleteNativeObject()
		{
			try
			{
				DeleteCKduVecDim(NativeObject);
			}
			catch(Exception)
			{
			}
		}
	}
}
