/*
 * Wraps a native JPX source stream. It is opened on a SourceStreamAdapter, then hands out wrappers
 * for its resolution, IPR text, XML text, channels, palette, colour and opacity data. It can also
 * report a page count together with native dimension lists. Each access method receives a KduState
 * struct by value and passes its pInterface pointer to the matching wrapper's constructor, which
 * builds its own native object from it. Exceptions go to CheckException, leaving wrapper results
 * null and the page count 0.
 */
namespace ImageGear.Jpeg2KInterop {
	using System;
	using System.Runtime.InteropServices;
	using ImageGear.Formats.JPEG2K;

	internal class Jp2Source2 : NativeResource
	{

		/******************************************************************************
			jp2_source interface
		******************************************************************************/
		//
		// jp2_source CreateKduJPXSourceStream();
		//
		[DllImport("IGJPEG2K14w.dll")]
		private static extern IntPtr CreateKduJPXSourceStream();

		/// <summary>
		/// Takes no handle: the native source comes straight from CreateKduJPXSourceStream.
		/// </summary>
		public Jp2Source2()
		{
			try
			{
				NativeObject = CreateKduJPXSourceStream();
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
		}
		//
		// void DeleteKduJPXSourceStream(jp2_source State);
		//
		[DllImport("IGJPEG2K14w.dll")]
		private static extern void DeleteKduJPXSourceStream(IntPtr pNativeObject);

		/// <summary>
		/// Frees the native source with DeleteKduJPXSourceStream; any exception is discarded so
		/// cleanup does not throw.
		/// </summary>
		protected override void DeleteNativeObject()
		{
			try
			{
				DeleteKduJPXSourceStream(NativeObject);
			}
			catch(Exception)
			{
			}
		}
		//
		// void open(kdu_compressed_source * input, kdu_output * failure_stream = NULL,
		//       bool buffer_metadata       = false,
		//       bool open_in_read_mode      = true);
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?open@jp2_source@JPX_CODE@@QAEXPAVkdu_compressed_source@@PAVkdu_output@@HH@Z", CallingConvention = CallingConvention.ThisCall)]
		private static extern void open(IntPtr pNativeObject, IntPtr input,
			IntPtr failure_stream, int buffer_metadata, int open_in_read_mode);

		/// <summary>
		/// Passes the adapter's native pointer as input and IntPtr.Zero as failure_stream; the two
		/// flags are passed as the ints the entry point's signature takes.
		/// </summary>
		public void OpenSource(SourceStreamAdapter cs, int buffer_metadata, int open_in_read_mode)
		{
			try
			{
				open(NativeObject, cs.NativeObject, IntPtr.Zero,
					buffer_metadata, open_in_read_mode);
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
		}
		//
		// void close();
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?close@jp2_source@JPX_CODE@@UAEXXZ", CallingConvention = CallingConvention.ThisCall)]
		private static extern void close(IntPtr pNativeObject);

		/// <summary>
		/// Only calls the native close; freeing the native source object is done separately by
		/// DeleteNativeObject.
		/// </summary>
		public void CloseSource()
		{
			try
			{
				close(NativeObject);
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
		}
		//
		// int get_page_count(kdu_compressed_source *input,
		//      kdu_dims * &dims, 
		//      kdu_vector_dim * &vect_dims, 
		//      kdu_output *failure_stream=NULL);
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "긘֩et_page_count@jp2_source@JPX_CODE@@QAEHPAVkdu_compressed_source@@AAPAV?$vector@PAV?$vector@HV?$allocator@H@std@@@std@@V?$allocator@PAV?$vector@HV?$allocator@H@std@@@std@@@2@@std@@AAPAV?$vector@Ukdu_coords@@V?$allocator@Ukdu_coords@@@std@@@5@PAVkdu_output@@@Z", CallingConvention = CallingConvention.ThisCall)]
		private static extern int get_page_count(IntPtr pNativeObject, IntPtr input,
									ref IntPtr dims,
									ref IntPtr vect_dims,
									IntPtr failure_stream);

		/// <summary>
		/// Both out pointers start as IntPtr.Zero and are filled by get_page_count through ref,
		/// then wrapped: dims becomes a KduList whose entries read as KduVector, and vect_dims a
		/// KduVecDimension. Unlike OpenSource, cs may be any NativeResource. If the native call
		/// throws, dims and vect_dims keep the caller's values and 0 is returned.
		/// </summary>
		public int GetPages(NativeResource cs, ref KduList dims, ref KduVecDimension vect_dims)
		{
			int val = 0;
			try
			{
				IntPtr p1 = IntPtr.Zero;
				IntPtr p2 = IntPtr.Zero;
				val = get_page_count(NativeObject, cs.NativeObject,
						ref p1, ref p2, IntPtr.Zero);
				dims = new KduList(p1);
				vect_dims = new KduVecDimension(p2);
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
			return val;
		}
		//
		// jp2_resolution access_resolution();
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?access_resolution@jp2_source@JPX_CODE@@QAE?AVjp2_resolution@2@XZ", CallingConvention = CallingConvention.ThisCall)]
		[return:MarshalAs(UnmanagedType.Struct)]
		private static extern KduState access_resolution(IntPtr pNativeObject);

		/// <summary>
		/// The KduState struct is marshalled by value and only its pInterface field is passed on to
		/// the Jp2Resolution constructor; null is returned if an exception reaches CheckException
		/// and it returns.
		/// </summary>
		public Jp2Resolution GetResolution()
		{
			Jp2Resolution res = null;
			try
			{
				res = new Jp2Resolution(access_resolution(NativeObject).pInterface);
				return res;
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
			return res;
		}
		//
		// jp2_text access_ipr();
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?access_ipr@jp2_source@JPX_CODE@@QAE?AVjp2_text@2@XZ", CallingConvention = CallingConvention.ThisCall)]
		[return:MarshalAs(UnmanagedType.Struct)]
		private static extern KduState access_ipr(IntPtr pNativeObject);

		/// <summary>
		/// Same pattern as GetResolution, wrapping the text handle returned by access_ipr in a
		/// Jp2Text.
		/// </summary>
		public Jp2Text GetIpr()
		{
			Jp2Text res = null;
			try
			{
				res = new Jp2Text(access_ipr(NativeObject).pInterface);
				return res;
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
			return res;
		}
		//
		// jp2_text access_xml();
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?access_xml@jp2_source@JPX_CODE@@QAE?AVjp2_text@2@XZ", CallingConvention = CallingConvention.ThisCall)]
		[return:MarshalAs(UnmanagedType.Struct)]
		private static extern KduState access_xml(IntPtr pNativeObject);

		/// <summary>
		/// Same pattern as GetIpr, using access_xml for the XML text.
		/// </summary>
		public Jp2Text GetXml()
		{
			Jp2Text res = null;
			try
			{
				res = new Jp2Text(access_xml(NativeObject).pInterface);
				return res;
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
			return res;
		}
		//
		// jp2_channels access_channels();
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?access_channels@jp2_source@JPX_CODE@@QAE?AVjp2_channels@2@XZ", CallingConvention = CallingConvention.ThisCall)]
		[return:MarshalAs(UnmanagedType.Struct)]
		private static extern KduState access_channels(IntPtr pNativeObject);

		/// <summary>
		/// Same pattern as GetResolution, wrapping the access_channels handle in a Jp2Channels.
		/// </summary>
		public Jp2Channels GetChannels()
		{
			Jp2Channels res = null;
			try
			{
				res = new Jp2Channels(access_channels(NativeObject).pInterface);
				return res;
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
			return res;
		}
		//
		// jp2_palette access_palette();
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?access_palette@jp2_source@JPX_CODE@@QAE?AVjp2_palette@2@XZ", CallingConvention = CallingConvention.ThisCall)]
		[return:MarshalAs(UnmanagedType.Struct)]
		private static extern KduState access_palette(IntPtr pNativeObject);

		/// <summary>
		/// Same pattern, wrapping the access_palette handle in a Jp2Palette.
		/// </summary>
		public Jp2Palette GetPalette()
		{
			Jp2Palette res = null;
			try
			{
				res = new Jp2Palette(access_palette(NativeObject).pInterface);
				return res;
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
			return res;
		}
		//
		// jp2_colour access_colour();
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?access_colour@jp2_source@JPX_CODE@@QAE?AVjp2_colour@2@XZ", CallingConvention = CallingConvention.ThisCall)]
		[return:MarshalAs(UnmanagedType.Struct)]
		private static extern KduState access_colour(IntPtr pNativeObject);

		/// <summary>
		/// Same pattern, wrapping the access_colour handle in a Jp2Colour.
		/// </summary>
		public Jp2Colour GetColour()
		{
			Jp2Colour res = null;
			try
			{
				res = new Jp2Colour(access_colour(NativeObject).pInterface);
				return res;
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
			return res;
		}
		//
		// jpx_opacity		access_opacity();
		//
		[DllImport("IGJPEG2K14w.dll", EntryPoint = "?access_opacity@jp2_source@JPX_CODE@@QAE?AVjpx_opacity@2@XZ", CallingConvention = CallingConvention.ThisCall)]
		[return:MarshalAs(UnmanagedType.Struct)]
		private static extern KduState access_opacity(IntPtr pNativeObject);

		/// <summary>
		/// Same pattern, wrapping the access_opacity handle in a JpxOpacity.
		/// </summary>
		public JpxOpacity GetOpacity()
		{
			JpxOpacity res = null;
			try
			{
				res = new JpxOpacity(access_opacity(NativeObject).pInterface);
				return res;
			}
			catch(Exception ex)
			{
				CheckException(ex);
			}
			return res;
		}
	}
}
