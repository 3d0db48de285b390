/*
 * Wraps a native jp2_resolution object to read and set an image's resolution and to read or
 * initialise its aspect ratio. Values cross the boundary as float. The managed Resolution is an
 * int and AspectRatio a double, so the wrapper converts in each direction. Members call ThisCall
 * entry points on the pointer made from a state handle, and exceptions go to CheckException.
 */
namespace ImageGear.Jpeg2KInterop {
	using System;
	using System.Runtime.InteropServices;

	internal class Jp2Resolution : NativeObjectBase
	{

		/******************************************************************************
			JP2SourceResolution interface
		******************************************************************************/
		//
		// jp2_resolution CreateJP2Resolution(jp2_resolution State);
		//
		[DllImport("IGJPEG2K14w.dll")]
		private static extern IntPtr CreateJP2Resolution(IntPtr State);
		
		/// <summary>
		/// State is a handle such as the pInterface that Jp2Source2.GetResolution reads from
		/// access_resolution.
		/// </summary>
		public Jp2Resolution(IntPtr State)
		{
			try
			{
				NativeObject = CreateJP2Resolution(State);
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
		}
		//
		// void DeleteJP2Resolution(jp2_resolution State);
		//
		[DllImport("IGJPEG2K14w.dll")]
		private static extern void DeleteJP2Resolution(IntPtr pNativeObject);
		
		/// <summary>
		/// Frees the native object with DeleteJP2Resolution; any exception is discarded so cleanup
		/// does not throw.
		/// </summary>
		protected override void DeleteNativeObject()
		{
			try
			{
				DeleteJP2Resolution(NativeObject);
			}
			catch(Exception)
			{
			}
		}

		//
		// float get_resolution (bool vertical) const
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?get_resolution@jp2_resolution@@QAEM_N@Z", CallingConvention = CallingConvention.ThisCall)]
		private static extern float get_resolution(IntPtr pNativeObject, bool vertical);
		//
		// void set_resolution (float res, bool vertical);
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?set_resolution@jp2_resolution@@QAEXM_N@Z", CallingConvention = CallingConvention.ThisCall)]
		private static extern void set_resolution(IntPtr pNativeObject,
			float res, bool vertical);

		/// <summary>
		/// Truncated to a whole number: 299.7 reads as 299. The reader and the setter both use
		/// the vertical value.
		/// </summary>
		public int Resolution
		{
			get
			{
				// Stays 0 when get_resolution throws and CheckException returns.
				int res = 0;
				try
				{
					res = (int)get_resolution(NativeObject, true);
				}
				catch(Exception ex)
				{
					CheckException(ex);
				}
				return res;
			}
			set
			{
				try
				{
					// The int converts to float exactly for magnitudes up to 2^24, so 300 becomes
					// 300.0f; larger values may round.
					set_resolution(NativeObject, (float)value, true);
				}
				catch(Exception ex)
				{
					CheckException(ex);
				}
			}
		}

		//
		// float get_aspect_ratio(bool vertical) const
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?get_aspect_ratio@jp2_resolution@@QAEM_N@Z", CallingConvention = CallingConvention.ThisCall)]
		private static extern float get_aspect_ratio(IntPtr pNativeObject, bool vertical);

		public double AspectRatio
		{
			get
			{
				// Stays 0.0 when get_aspect_ratio throws and CheckException returns.
				double res = 0.0;
				try
				{
					// Like Resolution, this passes true for the vertical flag; the float widens to
					// double exactly.
					res = get_aspect_ratio(NativeObject, true);
				}
				catch(Exception ex)
				{
					CheckException(ex);
				}
				return res;
			}
		}

		//
		// void init(float aspect_ratio)
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?init@jp2_resolution@@QAEXM@Z", CallingConvention = CallingConvention.ThisCall)]
		private static extern void init(IntPtr pNativeObject, float aspect_ratio);

		/******************************************************************************
			IGJPEG2KResolution interface
		******************************************************************************/

		public void InitResolution(double aspect_ratio)
		{
			try
			{
				// Narrowing to float keeps about seven significant digits: 1.3333333333 is sent as
				// 1.3333334f.
				init(NativeObject, (float)aspect_ratio);
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
		}
	}
}
