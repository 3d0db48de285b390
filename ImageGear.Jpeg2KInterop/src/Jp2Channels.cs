/*
 * Wraps a native jp2_channels object from IGJPEG2K14w.dll so managed code can read and write how
 * image channels map to codestream components and lookup tables. The constructor turns a state
 * handle into a native pointer and stores it in NativeObject. Every public member then passes that
 * pointer as the hidden this argument of a ThisCall entry point. Each call catches any exception
 * and hands it to CheckException, falling back to a default result. DeleteNativeObject releases
 * the pointer through DeleteJP2Channels.
 */
namespace ImageGear.Jpeg2KInterop {
	using System;
	using System.Runtime.InteropServices;

	internal class Jp2Channels : NativeObjectBase
	{

		/******************************************************************************
			jp2_channels interface
		******************************************************************************/
		//
		// jp2_channels CreateJP2Channels(jp2_channels State);
		//
		[DllImport("IGJPEG2K14w.dll")]
		private static extern IntPtr CreateJP2Channels(IntPtr State);

		//
		// void DeleteJP2Channels(jp2_channels State);
		//
		[DllImport("IGJPEG2K14w.dll")]
		private static extern void DeleteJP2Channels(IntPtr pNativeObject);

		//
		// bool exists();
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?exists@jp2_channels@@QAE_NXZ", CallingConvention = CallingConvention.ThisCall)]
		[return:MarshalAs(UnmanagedType.I1)]
		private static extern bool exists(IntPtr pNativeObject);

		//
		// bool get_colour_mapping(int n, int & cmp_idx, int & lut_idx);
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?get_colour_mapping@jp2_channels@@QAE_NHAAH0@Z", CallingConvention = CallingConvention.ThisCall)]
		[return:MarshalAs(UnmanagedType.I1)]
		private static extern bool get_colour_mapping(IntPtr pNativeObject, int n, 
			ref int cmp_idx, ref int lut_idx);

		//
		// void set_colour_mapping(int n, int cmp, int lut)
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?set_colour_mapping@jp2_channels@@QAEXHHH@Z", CallingConvention = CallingConvention.ThisCall)]
		private static extern void set_colour_mapping(IntPtr pNativeObject,
			int n, int cmp, int lut);

		//
		// bool get_opacity_mapping(int n, int & cmp_idx, int & lut_idx);
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?get_opacity_mapping@jp2_channels@@QAE_NHAAH0@Z", CallingConvention = CallingConvention.ThisCall)]
		[return:MarshalAs(UnmanagedType.I1)]
		private static extern bool get_opacity_mapping(IntPtr pNativeObject, int n, 
			ref int cmp_idx, ref int lut_idx);

		//
		// bool get_premult_mapping(int n, int & cmp_idx, int & lut_idx);
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?get_premult_mapping@jp2_channels@@QAE_NHAAH0@Z", CallingConvention = CallingConvention.ThisCall)]
		[return:MarshalAs(UnmanagedType.I1)]
		private static extern bool get_premult_mapping(IntPtr pNativeObject, int n, 
			ref int cmp_idx, ref int lut_idx);

		//
		// int get_num_colours();
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?get_num_colours@jp2_channels@@QAEHXZ", CallingConvention = CallingConvention.ThisCall)]
		private static extern int get_num_colours(IntPtr pNativeObject);

		//
		// void init(int codestream_idx);
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?init@jp2_channels@@QAEXH@Z", CallingConvention = CallingConvention.ThisCall)]
		private static extern int init(IntPtr pNativeObject, int codestream_idx);

		/// <summary>
		/// State is a native handle, such as the pInterface that Jp2Source2.GetChannels reads from
		/// access_channels; the pointer CreateJP2Channels returns for it is the one every later
		/// call uses.
		/// </summary>
		public Jp2Channels(IntPtr State)
		{
			try
			{
				NativeObject = CreateJP2Channels(State);
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
		}
		
		/// <summary>
		/// Frees the native object with DeleteJP2Channels; any exception from that call is
		/// discarded, so cleanup never throws from here.
		/// </summary>
		protected override void DeleteNativeObject()
		{
			try
			{
				DeleteJP2Channels(NativeObject);
			}
			catch(Exception)
			{
			}
		}
		/******************************************************************************
			IGJPEG2KChannels interface
		******************************************************************************/

		public int NumColors
		{
			get
			{
				// Stays 0 when get_num_colours throws and CheckException returns.
				int res = 0;
				try
				{
					res = get_num_colours(NativeObject);
				}
				catch(Exception ex)
				{
					CheckException(ex);
				}
				return res;
			}
		}

		/// <summary>
		/// Returns what the native exists reports; the I1 marshalling reads the one-byte C++ bool,
		/// and false is returned if the call throws and CheckException returns.
		/// </summary>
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

		/// <summary>
		/// The ref parameters marshal as the native int&amp; arguments, so get_colour_mapping
		/// writes the component and lookup-table indices straight into the caller's variables; the
		/// bool is the native result, or false if the call throws and CheckException returns.
		/// </summary>
		public bool GetColourMapping(int n, ref int cmp_idx, ref int lut_idx)
		{
			bool res = false;
			try
			{
				res = get_colour_mapping(NativeObject, n, ref cmp_idx, ref lut_idx);
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
			return res;
		}

		/// <summary>
		/// Sets the n-th colour channel's component index cmp and lookup-table index lut; the three
		/// ints pass through unchanged.
		/// </summary>
		public void SetColourMapping(int n, int cmp, int lut)
		{
			try
			{
				set_colour_mapping(NativeObject, n, cmp, lut);
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
		}

		/// <summary>
		/// Same pattern as GetColourMapping, reading the n-th opacity channel's indices through
		/// get_opacity_mapping.
		/// </summary>
		public bool GetOpacityMapping(int n, ref int cmp_idx, ref int lut_idx)
		{
			bool res = false;
			try
			{
				res = get_opacity_mapping(NativeObject, n, ref cmp_idx, ref lut_idx);
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
			return res;
		}

		/// <summary>
		/// Same pattern as GetColourMapping, reading the n-th premultiplied-opacity channel's
		/// indices through get_premult_mapping.
		/// </summary>
		public bool GetPremultMapping(int n, ref int cmp_idx, ref int lut_idx)
		{
			bool res = false;
			try
			{
				res = get_premult_mapping(NativeObject, n, ref cmp_idx, ref lut_idx);
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
			return res;
		}

		/// <summary>
		/// Passes codestream_idx to the native init; the value that init returns to managed code is
		/// not used.
		/// </summary>
		public void InitChannels(int codestream_idx)
		{
			try
			{
				init(NativeObject, codestream_idx);
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
		}
	}
}
