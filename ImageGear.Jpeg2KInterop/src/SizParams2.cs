namespace ImageGear.Jpeg2KInterop {
	using System;
	using System.Runtime.InteropServices;
	using ImageGear.Formats.JPEG2K;


	/// <summary>
	/// Wraps a native size-parameters object. It either creates its own native object or adopts an
	/// existing pointer passed in by the caller.
	/// </summary>
	internal class SizParams2: NativeHandle {

		/******************************************************************************
			KduSizParams interface
		******************************************************************************/
		//
		// KduSizParams KduSizParams ()
		//
		[DllImport("IGJPEG2K14w.dll")]
		private static extern IntPtr CreateKduSizParams();
		
		/// <summary>
		/// Creates a fresh native object. If the native call throws, the exception goes to
		/// CheckException and NativeObject is left unset.
		/// </summary>
		public SizParams2()
		{
			try
			{
				NativeObject = CreateKduSizParams();
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
		}
		//
		// void ~KduSizParams()
		//
		[DllImport("IGJPEG2K14w.dll")]
		private static extern void DeleteKduSizParams(IntPtr pNativeObject);
		
		/// <summary>
		/// Adopts a pointer that already exists; no native constructor is called.
		/// DeleteNativeObject still deletes that pointer, so whoever passes it in hands over its
		/// release.
		/// </summary>
		public SizParams2(IntPtr NativeSizParams)
			:base(NativeSizParams)
		{
		}
		
		/// <summary>
		/// Exceptions from the native delete are swallowed so that cleanup never throws.
		/// </summary>
		protected override void DeleteNativeObject()
		{
			try
			{
				DeleteKduSizParams(NativeObject);
			}
			catch(Exception)
			{
			}
		}
		//
		// kdu_params* access_cluster(INT8 name) ;
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?access_cluster@kdu_params@@QAEPAV1@PBD@Z", CallingConvention = CallingConvention.ThisCall)]
		private static extern IntPtr access_cluster(IntPtr pNativeObject,
			[MarshalAs(UnmanagedType.LPStr)]string nameval);
		
		/// <summary>
		/// The returned handle wraps whatever pointer the native lookup gives back, including a
		/// null pointer for an unknown name. Callers should check the handle rather than expect an
		/// exception.
		/// </summary>
		public NativeHandle GetCluster(string name)
		{
			NativeHandle res = null;
			try
			{
				res = new NativeHandle(access_cluster(NativeObject, name));
				return res;
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
			return res;
		}
		//
		// void finalize() ;
		//
		[DllImport("IGJPEG2K14w.dll")]
		private static extern void KduSizParams_finalize(IntPtr pNativeObject);
		
		/// <summary>
		/// Hands the native object's finalize step over to the codec; the name avoids clashing with
		/// Object.Finalize.
		/// </summary>
		public void FinalizeParams()
		{
			try
			{
				KduSizParams_finalize(NativeObject);
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}


		}


		/// <summary>
		/// Key names passed to the native parameter lookup. They must match the native spelling
		/// exactly, including case.
		/// </summary>
		public static string SizMarker = "SIZ" ;  // Global SIZ markup segment attributes
		public static string ProfileKey = "Sprofile" ; // Profile (values correspond to Rsiz)
		public static string SizeKey = "Ssize" ;   // Full size of image on reference grid
		public static string OriginKey = "Sorigin" ;  // Location of top left image sample
		public static string TilesKey = "Stiles" ;   // Size of tiles on reference grid
		public static string TileOriginKey = "Stile_origin" ; // Location of top-left tile
		public static string ComponentsKey = "Scomponents" ; // Number of image components
		public static string SignedKey = "Ssigned" ;  // True if component is signed
		public static string PrecisionKey = "Sprecision" ; // Sample bit-depth
		public static string SamplingKey = "Ssampling" ; // Horz & vert sampling factors (XRsiz & YRsiz)
		public static string DimsKey = "Sdims" ;    // Actual dims of component relative to reference grid
	}
}
