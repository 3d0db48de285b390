/*
 * Wraps a native jp2_palette object that reads its entry count and lookup tables and writes new
 * tables. It also unpacks packed sample bytes into 16-bit lines through jp2_transfer_bytes. The
 * constructor gets the native pointer from a state handle. InitPalette passes entry and table
 * counts to the native init, and ReadLut and WriteLut address tables by index. Array arguments
 * marshal as pointers to their first element with no length, so callers size them. Each call
 * passes exceptions to CheckException.
 */
namespace ImageGear.Jpeg2KInterop {
	using System;
	using System.Runtime.InteropServices;
	using ImageGear.Core;
	using ImageGear.Formats.JPEG2K;

	internal class Jp2Palette : NativeObjectBase
	{

		/******************************************************************************
			JP2Palette interface
		******************************************************************************/
		//
		// jp2_palette CreateJP2Palette(jp2_palette State);
		//
		[DllImport("IGJPEG2K14w.dll")]
		private static extern IntPtr CreateJP2Palette(IntPtr State);

		/// <summary>
		/// State is a handle such as the pInterface that Jp2Source2.GetPalette reads from
		/// access_palette.
		/// </summary>
		public Jp2Palette(IntPtr State)
		{
			try
			{
				NativeObject = CreateJP2Palette(State);
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
		}
		//
		// void DeleteJP2Palette(jp2_palette State);
		//
		[DllImport("IGJPEG2K14w.dll")]
		private static extern void DeleteJP2Palette(IntPtr pNativeObject);

		/// <summary>
		/// Frees the native object with DeleteJP2Palette; any exception is discarded so cleanup
		/// does not throw.
		/// </summary>
		protected override void DeleteNativeObject()
		{
			try
			{
				DeleteJP2Palette(NativeObject);
			}
			catch(Exception)
			{
			}
		}

		//
		// bool exists();
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?exists@jp2_palette@@QAE_NXZ", CallingConvention = CallingConvention.ThisCall)]
		[return:MarshalAs(UnmanagedType.I1)]
		private static extern bool exists(IntPtr pNativeObject);

		//
		// int get_num_entries()
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?get_num_entries@jp2_palette@@QAEHXZ", CallingConvention = CallingConvention.ThisCall)]
		private static extern int get_num_entries(IntPtr pNativeObject);

		//
		// void get_lut(int lut_idx, kdu_sample16 *dest)
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?get_lut@jp2_palette@@QAEXHQATkdu_sample16@@@Z", CallingConvention = CallingConvention.ThisCall)]
		private static extern void get_lut(IntPtr pNativeObject, int lut_idx, 
			[MarshalAs(UnmanagedType.LPArray)]short[] dest);

		//
		// void set_lut()
		// 
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?set_lut@jp2_palette@@QAEXHPAHH_N@Z", CallingConvention = CallingConvention.ThisCall)]
		private static extern void set_lut(IntPtr pNativeObject,
			int lut_idx, 
			[MarshalAs(UnmanagedType.LPArray)]int[] values,
			int bit_depth, bool is_signed);

		//
		// void jp2_transfer_bytes(UINT8 *src, kdu_line_buf &line, int &unused, 
		//						int num_bytes, int bit_offset, int bit_depth, bool is_signed);
		//
		[DllImport("IGJPEG2K14w.dll")]
		private static extern void jp2_transfer_bytes(
			[MarshalAs(UnmanagedType.LPArray)]byte[] src, 
			[MarshalAs(UnmanagedType.LPArray)]short[] line, 
			[MarshalAs(UnmanagedType.LPArray)]int[] unused_16,
			int num_bytes, bool dummy, int bit_offset, int bit_depth, bool is_signed);

		//
		// void init(int num_entries, int num_luts)
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?init@jp2_palette@@QAEXHH@Z", CallingConvention = CallingConvention.ThisCall)]
		private static extern void init(IntPtr pNativeObject, int num_entries, 
			int num_luts);

		/******************************************************************************
			IGJPEG2KPalette interface
		******************************************************************************/

		public int NumEntries
		{
			// Stays 0 when get_num_entries throws and CheckException returns.
			get
			{
				int res = 0;
				try
				{
					res = get_num_entries(NativeObject);
				}
				catch(Exception ex)
				{
					CheckException(ex);
				}
				return res;
			}
		}

		/// <summary>
		/// Returns the native exists result, read as a one-byte bool, or false if the call throws
		/// and CheckException returns.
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
		/// dest goes over as a pointer to its first short, matching kdu_sample16*; the native side
		/// gets no length, so the caller must make dest large enough for the table it writes.
		/// </summary>
		public void ReadLut(int lut_idx, short[] dest)
		{
			try
			{
				get_lut(NativeObject, lut_idx, dest);
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
		}

		/// <summary>
		/// is_signed is always passed as false, so every table written here is marked unsigned at
		/// bit_depth; values goes over as a bare pointer, so its length must match what the palette
		/// was initialised for.
		/// </summary>
		public void WriteLut(int lut_idx, int[] values, int bit_depth)
		{
			try
			{
				set_lut(NativeObject, lut_idx, values, bit_depth, false);
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
		}

		/// <summary>
		/// jp2_transfer_bytes is a plain export rather than a member call, so no NativeObject is
		/// passed. The unused_16 slot always receives null, and flag is passed in the dummy
		/// position. The decoded samples are written into line.
		/// </summary>
		public void TransferPalette(byte[] src, short[] line, int num_bytes, bool flag,
			int bit_offset, int bit_depth, bool is_signed)
		{
			try
			{
				jp2_transfer_bytes(src, line, null, 
					num_bytes, flag, bit_offset, bit_depth, is_signed);
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
		}

		/// <summary>
		/// Passes num_entries and num_luts to the native init; the lookup-table indices used by
		/// ReadLut and WriteLut refer to the tables set up here.
		/// </summary>
		public void InitPalette(int num_entries, int num_luts)
		{
			try
			{
				init(NativeObject, num_entries, num_luts);
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
		}
	}
}
