/*
 * Wraps a native jpx_opacity object to read its channel count and, for each channel index, a
 * chroma component value. The pointer comes from a handle such as the one Jp2Source2.GetOpacity
 * reads. DeleteNativeObject frees it, and exceptions go to CheckException with 0 as the fallback
 * result.
 */
namespace ImageGear.Jpeg2KInterop {
	using System;
	using System.Runtime.InteropServices;


	internal class JpxOpacity : NativeObjectBase
	{

		/******************************************************************************
			JP2Opacity interface
		******************************************************************************/
		//
		// jpx_opacity CreateKduJPXOpacity( jpx_opacity other );
		//
		[DllImport("IGJPEG2K14w.dll")]
		private static extern IntPtr CreateKduJPXOpacity(IntPtr NativeOpacity);
		
		public JpxOpacity(IntPtr NativeOpacity)
		{
			try
			{
				NativeObject = CreateKduJPXOpacity(NativeOpacity);
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
		}
		//
		// void DeleteKduJPXOpacity( jpx_opacity jpxopacity );
		//
		[DllImport("IGJPEG2K14w.dll")]
		private static extern void DeleteKduJPXOpacity(IntPtr pNativeObject);

		/// <summary>
		/// Frees the native object with DeleteKduJPXOpacity; any exception is discarded so cleanup
		/// does not throw.
		/// </summary>
		protected override void DeleteNativeObject()
		{
			try
			{
				DeleteKduJPXOpacity(NativeObject);
			}
			catch(Exception)
			{
			}
		}
		//
		// int get_NCH();
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?get_NCH@jpx_opacity@JPX_CODE@@QAEHXZ", CallingConvention = CallingConvention.ThisCall)]
		private static extern int get_NCH(IntPtr pNativeObject);
		
		/// <summary>
		/// Comes from get_NCH, and stays 0 if that call throws and CheckException returns.
		/// </summary>
		public int ChannelCount
		{
			get
			{
				int res = 0;
				try
				{
					res = get_NCH(NativeObject);
				}
				catch(Exception ex)
				{
					CheckException(ex);
				}
				return res;
			}
		}
		//
		// UINT8 get_chroma_comp(int n);
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?get_chroma_comp@jpx_opacity@JPX_CODE@@QAEIH@Z", CallingConvention = CallingConvention.ThisCall)]
		private static extern int get_chroma_comp(IntPtr pNativeObject, int n);

		public byte GetChromaComponent(int n)
		{
			byte val = 0;
			try
			{
				// The native value is declared as int here, and the unchecked cast keeps only its
				// low 8 bits, so 0x1FF would come back as 255.
				val = (byte) get_chroma_comp(NativeObject, n);
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
			return val;
		}
	}
}
