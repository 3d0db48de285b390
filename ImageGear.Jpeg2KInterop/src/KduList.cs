/*
 * Wraps a native list of integer vectors, such as the dims list that Jp2Source2.GetPages returns.
 * Size gives the entry count. The indexer returns each entry as a new KduVector built from the
 * pointer GetVector returns. The list's own native object comes from CreateCKduList and is freed
 * with DeleteCKduList, and each call passes exceptions to CheckException.
 */
namespace ImageGear.Jpeg2KInterop {
	using System;
	using System.Runtime.InteropServices;
	using ImageGear.Core;
	using ImageGear.Formats.JPEG2K;

	internal class KduList : NativeObjectBase
	{

		/******************************************************************************
			CKduList interface
		******************************************************************************/

		//
		// CKduList CreateCKduList( CKduList other );
		//
		[DllImport("IGJPEG2K14w.dll")]
		private static extern IntPtr CreateCKduList(IntPtr NativeList);
		
		public KduList(IntPtr NativeList)
		{
			try
			{
				NativeObject = CreateCKduList(NativeList);
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
		}
		//
		// void DeleteCKduList( CKduList pCKduList);
		//
		[DllImport("IGJPEG2K14w.dll")]
		private static extern void DeleteCKduList(IntPtr pNativeObject);
		
		protected override void DeleteNativeObject()
		{
			try
			{
				DeleteCKduList(NativeObject);
			}
			catch(Exception)
			{
			}
		}
		//
		// int GetSize();
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?GetSize@CKduList@JPX_CODE@@QAEHXZ", CallingConvention = CallingConvention.ThisCall)]
		private static extern int GetSize(IntPtr pNativeObject);

		public int Size
		{
			get
			{
				int val = 0;
				try
				{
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
		// CKduVector GetVector(int index);
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?GetVector@CKduList@JPX_CODE@@QAEPAV?$vector@HV?$allocator@H@std@@@std@@H@Z", CallingConvention = CallingConvention.ThisCall)]
		private static extern IntPtr GetVector(IntPtr pNativeObject, int index);

		/// <summary>
		/// Each read builds a new KduVector that creates, and later frees, its own native object
		/// from the returned pointer; nothing here checks i, so callers keep it within 0 to Size -
		/// 1.
		/// </summary>
		public KduVector this[int i]
		{
			get
			{
				KduVector res = null;
				try
				{
					res = new KduVector(GetVector(NativeObject, i));
				}
				catch(Exception ex)
				{
					CheckException(ex);
				}
				return res;
			}
		}
	}
}
