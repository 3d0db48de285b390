/*
 * Wraps a native jp2_text object holding a text box's bytes; Size and Data read them, and SetText
 * replaces them. Reading takes two kinds of native call. First the buffer is passed as null to
 * learn the byte count, then an array of that size is passed. The pointer comes from a handle such
 * as those Jp2Source2.GetIpr and GetXml read, and exceptions go to CheckException.
 */
namespace ImageGear.Jpeg2KInterop{
	using System;
	using System.Runtime.InteropServices;

	internal class Jp2Text: NativeObjectBase
	{

		/******************************************************************************
			JP2Text interface
		******************************************************************************/

		//
		// jp2_text CreateJP2Text(jp2_text State);
		//
		[DllImport("IGJPEG2K14w.dll")]
		private static extern IntPtr CreateJP2Text(IntPtr State);
		
		public Jp2Text(IntPtr State)
		{
			try
			{
				NativeObject = CreateJP2Text(State);
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
		}
		
		//
		// void DeleteJP2Text(jp2_text State);
		//
		[DllImport("IGJPEG2K14w.dll")]
		private static extern void DeleteJP2Text(IntPtr pNativeObject);
		
		/// <summary>
		/// Frees the native object with DeleteJP2Text; any exception is discarded so cleanup does
		/// not throw.
		/// </summary>
		protected override void DeleteNativeObject()
		{
			try
			{
				DeleteJP2Text(NativeObject);
			}
			catch(Exception)
			{
			}
		}

		//
		// void get_text_data(INT8 *dest, int &num_bytes) const
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?get_text_data@jp2_text@@QAEXPADAAH@Z", CallingConvention = CallingConvention.ThisCall)]
		private static extern void get_text_data(IntPtr pNativeObject,
			[MarshalAs(UnmanagedType.LPArray)]byte[] dest, ref int num_bytes);

		//
		// void init(const char *text)
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?init@jp2_text@@QAEXPAD@Z", CallingConvention = CallingConvention.ThisCall)]
		private static extern void init(IntPtr pNativeObject,
			[MarshalAs(UnmanagedType.LPStr)]string text);

		/******************************************************************************
			IGJPEG2KText interface
		******************************************************************************/

		public int Size
		{
			get
			{
				int num_bytes = 0;
				try
				{
					// With dest null, the count the native call writes into num_bytes is what Size
					// returns.
					get_text_data(NativeObject, null, ref num_bytes);
				}
				catch(Exception ex)
				{
					CheckException(ex);
				}
				return num_bytes;
			}
		}
		public byte[] Data
		{
			get
			{
				byte[] dest = null;
				try
				{
					// Each use of Size is a separate native call, so the count is fetched twice; a
					// count of 0 leaves Data null rather than an empty array.
					if (Size > 0)
					{
						dest = new byte[Size];
						int num_bytes = 0;
						get_text_data(NativeObject, dest, ref num_bytes);

					}
				}
				catch(Exception ex)
				{
					CheckException(ex);
				}
				return dest;
			}
		}
		
		/// <summary>
		/// text marshals as a null-terminated ANSI char*, so characters outside the system code
		/// page may not come through unchanged.
		/// </summary>
		public void SetText(string text)
		{
			try
			{
				init(NativeObject, text);
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
		}
	}
}
