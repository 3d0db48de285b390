/*
 * Wraps a native jp2_colour object so managed code can read or set an image's colour space as an
 * IGJPEG2KColorSpace value. The constructor turns a state handle into a native pointer. Space,
 * IsPresent and SetSpace then call ThisCall entry points on that pointer. DeleteNativeObject frees
 * it, and every call routes exceptions to CheckException.
 */
namespace ImageGear.Jpeg2KInterop {
	using System;
	using System.Runtime.InteropServices;
	using ImageGear.Formats.JPEG2K;

	internal class Jp2Colour : NativeObjectBase
	{

		/******************************************************************************
			JP2Colour interface
		******************************************************************************/
		//
		// jp2_colour CreateJP2Colour(jp2_colour State);
		//
		[DllImport("IGJPEG2K14w.dll")]
		private static extern IntPtr CreateJP2Colour(IntPtr State);
		
		/// <summary>
		/// State is a handle such as the pInterface that Jp2Source2.GetColour reads from
		/// access_colour.
		/// </summary>
		public Jp2Colour(IntPtr State)
		{
			try
			{
				NativeObject = CreateJP2Colour(State);
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
		}
		//
		// void DeleteJP2Colour(jp2_colour State);
		//
		[DllImport("IGJPEG2K14w.dll")]
		private static extern void DeleteJP2Colour(IntPtr pNativeObject);
		
		/// <summary>
		/// Frees the native object with DeleteJP2Colour; any exception is discarded so cleanup does
		/// not throw.
		/// </summary>
		protected override void DeleteNativeObject()
		{
			try
			{
				DeleteJP2Colour(NativeObject);
			}
			catch(Exception)
			{
			}
		}
		//
		// jp2_colour_space get_space();
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?get_space@jp2_colour@@QAE?AW4jp2_colour_space@@XZ", CallingConvention = CallingConvention.ThisCall)]
		private static extern IGJPEG2KColorSpace get_space(IntPtr pNativeObject);

		public IGJPEG2KColorSpace Space
		{
			get
			{
				// JP2_iccRGB_SPACE is what Space returns when get_space throws and CheckException
				// returns; the enum crosses the boundary as its underlying integer.
				IGJPEG2KColorSpace res = IGJPEG2KColorSpace.JP2_iccRGB_SPACE;
				try
				{
					res = get_space(NativeObject);
				}
				catch(Exception ex)
				{
					CheckException(ex);
				}
				return res;
			}
		}
		//
		// bool exists();
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?exists@jp2_colour@@QAE_NXZ", CallingConvention = CallingConvention.ThisCall)]
		[return:MarshalAs(UnmanagedType.I1)]
		private static extern bool exists(IntPtr pNativeObject);

		public bool IsPresent()
		{
			bool res = false;
			try
			{
				res = exists(NativeObject);
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
			return res;
		}
		//
		// void init(IGJPEG2KColorSpace space);
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?init@jp2_colour@@QAEXW4jp2_colour_space@@@Z", CallingConvention = CallingConvention.ThisCall)]
		private static extern void init(IntPtr pNativeObject, IGJPEG2KColorSpace space);

		/// <summary>
		/// Sets the space through the native init rather than a separate setter; the enum value is
		/// passed as its integer.
		/// </summary>
		public void SetSpace(IGJPEG2KColorSpace space)
		{
			try
			{
				init(NativeObject, space);
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
		}
	}
}
