/*
 * Wraps one native integer vector, as returned by KduList's indexer, and exposes its length
 * through Size and its values through the indexer. The native object comes from CreateCKduVector
 * and is freed with DeleteCKduVector. Exceptions go to CheckException, with 0 as the fallback
 * result.
 */
namespace ImageGear.Jpeg2KInterop {
	using System;
	using System.Runtime.InteropServices;
	using ImageGear.Core;
	using ImageGear.Formats.JPEG2K;

	internal class KduVector : NativeObjectBase
	{

		/******************************************************************************
			jp2Default interface
		******************************************************************************/

		//
		// CKduVector CreateCKduVector( CKduVector other );
		//
		[DllImport("IGJPEG2K14w.dll")]
		private static extern IntPtr CreateCKduVector(IntPtr NativeVector);
		
		public KduVector(IntPtr NativeVector)
		{
			try
			{
				NativeObject = CreateCKduVector(NativeVector);
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
		}
		//
		// void DeleteCKduVector( CKduVector pCKduVector);
		//
		[DllImport("IGJPEG2K14w.dll")]
		private static extern void DeleteCKduVector(IntPtr pNativeObject);
		
		protected override void DeleteNativeObject()
		{
			try
			{
				DeleteCKduVector(NativeObject);
			}
			catch(Exception)
			{
			}
		}
		//
		// int GetSize();
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?GetSize@CKduVector@JPX_CODE@@QAEHXZ", CallingConvention = CallingConvention.ThisCall)]
		private static extern int GetSize(IntPtr pNativeObject);

		public int Size
		{
			get
			{
				int val = 0;
				try
				{
					// Stays 0 when GetSize throws and CheckException returns.
					val = GetSize(NativeObject);
				}
				catch(Exception ex)
				{
					CheckException(ex);
				}
				return val;
			}
		}
		//
		// int GetValue(int pos);
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?GetValue@CKduVector@JPX_CODE@@QAEHH@Z", CallingConvention = CallingConvention.ThisCall)]
		private static extern int GetValue(IntPtr pNativeObject, int i);

		/// <summary>
		/// Reads the value at position i with GetValue; nothing here checks i, so callers keep it
		/// within 0 to Size - 1, and 0 comes back if the call throws and CheckException returns.
		/// </summary>
		public int this[int i]
		{
			get
			{
				int val = 0;
				try
				{
					val = GetValue(NativeObject, i);
				}
				catch(Exception ex)
				{
					CheckException(ex);
				}
				return val;
			}
		}
	}
}
