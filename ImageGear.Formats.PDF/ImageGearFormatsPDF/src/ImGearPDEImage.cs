using System;
using System.Runtime.InteropServices;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// ImGearPDEImage specifies a PDF image that was loaded from a resource such as a file, buffer, or user data by an <see cref="ImGearPDFDocument.LoadImage(int,ImGearPDELoadImageOptions)"/> method.
	/// </summary>
	/// <remarks>
	/// <para><b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
	/// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP.
	/// Please refer to Float.pdf guide for more details on ImageGear 2017<br />
	/// <br />
	/// This class only works if the PDF Extension is installed.</para>
	/// <para>For additional information about PDF categories of features refer to F1 help <see href="igPDF-New_Features_and_Backward_Compatibility_Issues-PDF_Categories_of_Features.html">PDF Categories of Features</see>.</para>
    /// </remarks>
	/// <seealso cref="ImGearPDEElement"/>
	public sealed class ImGearPDEImage : ImGearPDEElement
	{
		/// <summary>
		/// Native entry points are resolved by name from igPDF20nu.dll. Each one takes the native
		/// image handle held in m_resource as its first argument.
		/// </summary>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDEImage_DataIsEncoded")]	
		private static extern bool iPDEImage_DataIsEncoded(
			IntPtr	imPDEImage,
			ref Int32	imEncodedLen);

		/// <summary>
		/// Returns the length of the image data in bytes. GetData uses it to size the managed
		/// buffer before copying.
		/// </summary>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDEImage_GetDataLen")]	
		private static extern Int32 iPDEImage_GetDataLen(
			IntPtr	imPDEImage);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEImage_IsXObject")]	
		private static extern bool iPDEImage_IsXObject(
			IntPtr	imPDEImage);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEImage_HasSoftMask")]	
		private static extern bool iPDEImage_HasSoftMask(
			IntPtr	imPDEImage);

		/// <summary>
		/// Creates the native image from attributes, a matrix, flags and a color space, plus an
		/// optional color value, filters, stream and byte buffer. A null handle or null array is
		/// passed where an optional argument is absent.
		/// </summary>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDEImage_Create")]
		private static extern IntPtr iPDEImage_Create(
			[In] ImGearPDEImageAttrs imPDEImageAttrs,
			[In] ImGearPDFFixedMatrix imImageMatrix,
			ImGearPDEImageDataFlags imFlags,
			IntPtr imPDEColorSpace,
			[In] NativeData.ColorValue colorValue,
			IntPtr imPDEFilterArray,
			IntPtr imDataStream,
			[MarshalAs(UnmanagedType.LPArray)] byte[] data,
			Int32 size);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEImage_GetColorSpace")]	
		private static extern IntPtr iPDEImage_GetColorSpace(
			IntPtr	imPDEImage);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEImage_SetColorSpace")]	
		private static extern void iPDEImage_SetColorSpace(
			IntPtr	imPDEImage,
			IntPtr	imPDEColorSpace);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEImage_GetAttrs")]	
		private static extern void iPDEImage_GetAttrs(
			IntPtr	imPDEImage,
			[In, Out] ImGearPDEImageAttrs imPDEImageAttrs);

		/// <summary>
		/// Two-phase call. With IntPtr.Zero it only reports the filter count; with an allocated
		/// array it fills that array.
		/// </summary>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDEImage_GetFilterArray")]	
		private static extern Int32 iPDEImage_GetFilterArray(
			IntPtr	imPDEImage,
			IntPtr imPDEFilterArray);

		/// <summary>
		/// Copies image data into a buffer that the caller has already sized. No length is passed,
		/// so the buffer must hold at least the length reported by GetDataLen.
		/// </summary>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDEImage_GetData")]	
		private static extern void iPDEImage_GetData(
			IntPtr	imPDEImage,
			Int32	isEncoded,
			[MarshalAs(UnmanagedType.LPArray)] byte[] buffer);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEImage_SetData")]	
		private static extern void iPDEImage_SetData(
			IntPtr	imPDEImage,
			ImGearPDEImageDataFlags imFlags,
			[MarshalAs(UnmanagedType.LPArray)] byte[] buffer,
			Int32	size);

		/// <summary>
		/// Returns the element count when called with a null array and size 0. Called again with an
		/// array, it fills up to imArraySize entries.
		/// </summary>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDEImage_GetDecodeArray")]	
		private static extern Int32 iPDEImage_GetDecodeArray(
			IntPtr	imPDEImage,
			[MarshalAs(UnmanagedType.LPArray)] Int32[] imDecodeArray,
			Int32	imArraySize);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEImage_SetDecodeArray")]	
		private static extern void iPDEImage_SetDecodeArray(
			IntPtr	imPDEImage,
			[MarshalAs(UnmanagedType.LPArray)] Int32[] imDecodeArray,
			Int32	len);

		/// <summary>
		/// Follows the same two-phase count-then-fill protocol as the decode array.
		/// </summary>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDEImage_GetMatteArray")]	
		private static extern Int32 iPDEImage_GetMatteArray(
			IntPtr	imPDEImage,
			[MarshalAs(UnmanagedType.LPArray)] Int32[] imMatteArray,
			Int32	imArraySize);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEImage_SetMatteArray")]	
		private static extern void iPDEImage_SetMatteArray(
			IntPtr	imPDEImage,
			[MarshalAs(UnmanagedType.LPArray)] Int32[] imMatteArray,
			Int32	nMatteLen);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEImage_GetSoftMask")]	
		private static extern IntPtr iPDEImage_GetSoftMask(
			IntPtr	imPDEImage);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEImage_SetSoftMask")]	
		private static extern void iPDEImage_SetSoftMask(
			IntPtr	imPDEImage,
			IntPtr	imMaskImage);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEImage_GetDataStream")]	
		private static extern IntPtr iPDEImage_GetDataStream(
			IntPtr	imPDEImage,
			ImGearPDEImageDataFlags imFlags);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEImage_SetDataStream")]	
		private static extern void iPDEImage_SetDataStream(
			IntPtr	imPDEImage,
			ImGearPDEImageDataFlags imFlags,
			IntPtr	imPDEFilterArray,
			IntPtr	imDataStream);

		/// <summary>
		/// The size goes both ways through the ref parameter. It is read as the capacity on the way
		/// in and set to the required or written count on the way out.
		/// </summary>
		[DllImport("igPDF20nu.dll", EntryPoint="CPDEImage_GetColorMask")]	
		private static extern void iPDEImage_GetColorMask(
			IntPtr	imPDEImage,
			[MarshalAs(UnmanagedType.LPArray)] Int32[] imArray,
			ref Int32	imArraySize);

		[DllImport("igPDF20nu.dll", EntryPoint="CPDEImage_SetColorMask")]	
		private static extern void iPDEImage_SetColorMask(
			IntPtr	imPDEImage,
			[MarshalAs(UnmanagedType.LPArray)] Int32[] imArray,
			Int32	imSize);

        /// <summary>
        /// Returns the underlying Cos object, which GetDictionary wraps as a dictionary.
        /// </summary>
        [DllImport("igPDF20nu.dll", EntryPoint = "CPDEImage_GetCosObj")]
        private static extern IntPtr iPDEImage_GetCosObj(
            IntPtr imPDEImage);

		/// <summary>
		/// Wraps a native handle that already exists. This is used when the engine hands back an
		/// image, such as a soft mask.
		/// </summary>
		internal ImGearPDEImage( IntPtr imPDFImage )
		{
			// Adopts the handle as it is, with no call into the engine and no check for a null
			// handle.
			this.m_resource = imPDFImage;
		}

		/// <summary>
		/// <para>
		/// Constructs an image. 
		/// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
		/// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
        /// <param name="matrix">Specifies the transformations applied to the coordinate system.</param>
		public ImGearPDEImage(ImGearPDEImageAttrs attributes, 
							 ImGearPDFFixedMatrix matrix,
							 ImGearPDEImageDataFlags options,
							 ImGearPDEColorSpace colorSpace, 
							 ImGearPDEColorValue color, 
							 ImGearPDEFilterArray	filters, 
							 ImGearPDFStream dataStream, 
							 byte[] data)
		{
			// A failure in the native create is recorded through SetLastError rather than thrown,
			// so m_resource can stay unset after this constructor returns.
			try
			{
				// The color value passes null rather than IntPtr.Zero because the marshalled
				// NativeData.ColorValue parameter is a reference type. Filters and stream fall
				// back to IntPtr.Zero. colorSpace is dereferenced without a check, so a null color
				// space ends in the catch below.
				this.m_resource = iPDEImage_Create(
					attributes, matrix, options, colorSpace.Resource, 
					color == null ? null : color.Resource,
					filters == null ? IntPtr.Zero : filters.Resource,
					dataStream == null ? IntPtr.Zero : dataStream.Resource,
					data,
					data == null ? 0 : data.Length);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
		}

		/// <summary>
		/// This internal overload lets the caller supply the byte count separately, so only part of
		/// a larger buffer is handed over. For example, a 4096-byte buffer with size 1000 passes
		/// just the first 1000 bytes. size must not exceed data.Length.
		/// </summary>
		internal ImGearPDEImage(ImGearPDEImageAttrs attributes, 
								ImGearPDFFixedMatrix matrix,
								ImGearPDEImageDataFlags options,
								ImGearPDEColorSpace colorSpace, 
								ImGearPDEColorValue color, 
								ImGearPDEFilterArray	filters, 
								ImGearPDFStream dataStream, 
								byte[] data,
								int size)
		{
			try
			{
				// Identical to the public constructor except that size is forwarded unchanged.
				this.m_resource = iPDEImage_Create(
					attributes, matrix, options, colorSpace.Resource, 
					color == null ? null : color.Resource,
					filters == null ? IntPtr.Zero : filters.Resource,
					dataStream == null ? IntPtr.Zero : dataStream.Resource,
					data,
					size);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
		}


        /// <summary>
        /// Gets whether or not the data stream for this image is encoded. <br />
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP
        /// </summary>
		public bool IsDataEncoded
		{
			get
			{
				// Defaults to false, so a failed native call reads as "not encoded" once the error
				// has been recorded.
				bool bEncodedImage = false;
				try
				{
					// This length is required by the call's signature but discarded here.
					// EncodedLength reads it instead.
					Int32 encodedlen = 0;
					bEncodedImage = iPDEImage_DataIsEncoded(this.m_resource, ref encodedlen);
				}
				catch(Exception ex)
				{
					SetLastError(ex);
				}
				return bEncodedImage;
			}
		}

        /// <summary>
        /// Gets the encoded data length of this image. <br />
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP
        /// </summary>
		public Int32 EncodedLength
		{
			get
			{
				// Stays 0 when the call throws. A caller cannot tell a failure from an empty
				// encoded stream without checking the recorded error.
				Int32 len = 0;
				try
				{
					// Only the ref output matters in this getter. The boolean result is ignored.
					bool bEncodedImage = iPDEImage_DataIsEncoded(this.m_resource, ref len);
				}
				catch(Exception ex)
				{
					SetLastError(ex);
				}
				return len;
			}
		}

        /// <summary>
        /// Gets the length, in bytes, of the encoded image data. <br />
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP
        /// </summary>
		public Int32 DataLength
		{
			get
			{
				// Like the other getters, it returns 0 when the native call fails.
				Int32 len = 0;
				try
				{
					len = iPDEImage_GetDataLen(this.m_resource);
				}
				catch(Exception ex)
				{
					SetLastError(ex);
				}
				return len;
			}
		}

        /// <summary>
        /// Gets whether or not this image is an XObject image.<br />
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP
        /// </summary>
		public bool IsXObject
		{
			get
			{
				// Defaults to false when the native call fails.
				bool bEncodedImage = false;
				try
				{
					bEncodedImage = iPDEImage_IsXObject(this.m_resource);
				}
				catch(Exception ex)
				{
					SetLastError(ex);
				}
				return bEncodedImage;
			}
		}

        /// <summary>
        /// Gets whether or not this image has a soft mask (<see cref="GetSoftMask"/>). <br />
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP
        /// </summary>
		public bool HasSoftMask
		{
			get
			{
				// Defaults to false when the native call fails.
				bool bEncodedImage = false;
				try
				{
					bEncodedImage = iPDEImage_HasSoftMask(this.m_resource);
				}
				catch(Exception ex)
				{
					SetLastError(ex);
				}
				return bEncodedImage;
			}
		}

		/// <summary>
        /// <para>
        /// Gets the color space in which this image will be rendered.</para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <returns>
        /// <para>
		/// An <see cref="ImGearPDEColorSpace"/> object that represents the color space.</para>
        /// <para>
        /// May raise <see cref="ImGearPDFException"/>.</para>
        /// </returns>
		/// <seealso cref="ImGearPDEColorSpace"/>
		/// <seealso cref="SetColorSpace(ImGearPDEColorSpace)"/>
		public ImGearPDEColorSpace GetColorSpace()
		{
			// Stays null only if the native call throws. Otherwise a wrapper is built around
			// whatever handle comes back, even a zero one.
			ImGearPDEColorSpace retVal = null;
			try
			{
				retVal = new ImGearPDEColorSpace(iPDEImage_GetColorSpace(this.m_resource));
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
			return retVal;
		}

		/// <summary>
        /// <para>
        /// Sets the color space in which this image will be rendered.</para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <param name="colorSpace">A value that specifies the new color space of the image.</param>
		/// <seealso cref="ImGearPDEColorSpace"/>
		/// <seealso cref="GetColorSpace"/>
		public void SetColorSpace(ImGearPDEColorSpace colorSpace)
		{
			try
			{
				// colorSpace is dereferenced before the call, so passing null is caught and
				// recorded rather than reaching the engine.
				iPDEImage_SetColorSpace(this.m_resource, colorSpace.Resource);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
		}

		/// <summary>
        /// <para>
        /// Gets the attributes associated with the image. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <seealso cref="ImGearPDEImageAttrs" />
		public ImGearPDEImageAttrs GetAttributes()
		{
			// The attributes object is created up front and filled in place by the native call. On
			// failure the caller gets the default-initialized attributes, not null.
			ImGearPDEImageAttrs retVal = new ImGearPDEImageAttrs();
			try
			{
				iPDEImage_GetAttrs(this.m_resource, retVal); 
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
			return retVal;
		}
	
		/// <summary>
        /// <para>
        /// Gets the filters associated with this image. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <remarks>
		/// Filters can be used to encode and decode image data. 
		/// </remarks>
		/// <seealso cref="ImGearPDEFilterArray"/>
		public ImGearPDEFilterArray GetFilterArray()
		{
			ImGearPDEFilterArray retVal = null;
			try
			{
				// First pass: the null array asks the engine only for the number of filters.
				Int32 len = iPDEImage_GetFilterArray(this.m_resource, IntPtr.Zero);
				// Allocates a native filter array with exactly that many slots, so the second pass
				// has room to write.
				retVal = new ImGearPDEFilterArray(len);
				// Second pass: the engine fills the allocated array. The returned count is not
				// checked against the first one.
				len = iPDEImage_GetFilterArray(this.m_resource, retVal.Resource);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
			return retVal;
		}

		/// <summary>
        /// <para>
        /// Gets the image's raw image data. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		public byte[] GetData()
		{
			byte[] retVal = null;
			try
			{
				// Sizes the buffer from the decoded data length. For example, a length of 30000
				// gives a 30000-byte array, which the next call fills completely.
				Int32 len = iPDEImage_GetDataLen(this.m_resource);
				retVal = new byte[len];
				// Passing 0 as isEncoded requests the data as stored without encoding, matching
				// the DataLength used for sizing.
				iPDEImage_GetData(this.m_resource, 0, retVal);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
			return retVal;
		}

		/// <summary>
        /// <para>
        /// Sets the image's raw data. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		public void SetData(ImGearPDEImageDataFlags options, byte[] data)
		{
			try
			{
				// data must not be null, since its Length is read here. Null ends up recorded
				// through SetLastError.
				iPDEImage_SetData(this.m_resource, options, data, data.Length);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
		}

		/// <summary>
        /// <para>
        /// Gets the image's decode array.</para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <remarks>
		/// The decode array is a set of values that specifies how the image's color or alpha value should be interpreted on a per-component basis. 
		/// </remarks>
		/// <seealso cref="SetDecodeArray"/>
		public Int32[] GetDecodeArray()
		{
			Int32[] retVal = null;
			try
			{
				// First pass: a null array with size 0 returns the number of decode entries.
				Int32 arraysize = iPDEImage_GetDecodeArray(this.m_resource, null, 0);
				// A count of 0 gives an empty array, not null, so callers can always iterate the
				// result when no error occurred.
				retVal = new Int32[arraysize];
				// Second pass fills the array. The returned length is not used.
				Int32 len = iPDEImage_GetDecodeArray(this.m_resource, retVal, retVal.Length);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
			return retVal;
		}

		/// <summary>
        /// <para>
        /// Sets the image's decode array. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <seealso cref="GetDecodeArray"/>
		public void SetDecodeArray(Int32[] decodeArray)
		{
			try
			{
				// decodeArray must not be null.
				iPDEImage_SetDecodeArray(this.m_resource, decodeArray, decodeArray.Length);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
		}

		/// <summary>
        /// <para>
        /// Gets the image's matte array. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <returns>
        /// <para>
		/// An Int32 array. </para>
        /// <para>
        /// May raise <see cref="ImGearPDFException"/>.</para>
        /// </returns>
		/// <seealso cref="SetMatteArray"/>
		public Int32[] GetMatteArray()
		{
			Int32[] retVal = null;
			try
			{
				// Count-then-fill, as in GetDecodeArray. The first call only reports how many
				// matte entries there are.
				Int32 arraysize = iPDEImage_GetMatteArray(this.m_resource, null, 0);
				retVal = new Int32[arraysize];
				// The second pass writes up to retVal.Length entries.
				Int32 len = iPDEImage_GetMatteArray(this.m_resource, retVal, retVal.Length);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
			return retVal;
		}

		/// <summary>
        /// <para>
        /// Sets the image's matte array. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <param name="matteArray">The Int32 array to set to the image. </param>
		/// <seealso cref="GetMatteArray"/>
		public void SetMatteArray(Int32[] matteArray)
		{
			try
			{
				// The count passed is the number of Int32 elements. matteArray must not be null.
				iPDEImage_SetMatteArray(this.m_resource, matteArray, matteArray.Length);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
		}

		/// <summary>
        /// <para>
        /// Gets the image's soft mask. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <returns>
        /// <para>
		/// An <see cref="ImGearPDEImage"/> object that represents the soft mask. </para>
        /// <para>
        /// May raise <see cref="ImGearPDFException"/>.</para>
        /// </returns>
		/// <seealso cref="SetSoftMask"/>
		public ImGearPDEImage GetSoftMask()
		{
			ImGearPDEImage retVal = null;
			try
			{
				// The returned handle is wrapped without a check. An image with no soft mask can
				// therefore yield a wrapper around a zero handle, so check HasSoftMask first.
				retVal = new ImGearPDEImage(iPDEImage_GetSoftMask(this.m_resource));
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
			return retVal;
		}

		/// <summary>
        /// <para>
        /// Sets the image's soft mask. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <param name="softMask">A value that specifies the soft mask of the image</param>
		/// <seealso cref="GetSoftMask"/>
		public void SetSoftMask(ImGearPDEImage softMask)
		{
			try
			{
				// softMask must not be null, because its Resource is read before the native call.
				iPDEImage_SetSoftMask(this.m_resource, softMask.Resource);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
		}

		/// <summary>
        /// <para>
        /// Gets the image's data stream. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <returns>
        /// <para>
		/// An <see cref="ImGearPDFStream"/> object that represents the image's data stream. </para>
        /// <para>
        /// May raise <see cref="ImGearPDFException"/>.</para>
        /// </returns>
		/// <seealso cref="SetDataStream"/>
		public ImGearPDFStream GetDataStream(ImGearPDEImageDataFlags options)
		{
			ImGearPDFStream retVal = null;
			try
			{
				// options selects which form of the data the stream should carry. The handle is
				// wrapped without a null check.
				retVal = new ImGearPDFStream(iPDEImage_GetDataStream(this.m_resource, options));
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
			return retVal;
		}

		/// <summary>
        /// <para>
        /// Sets the image's data stream.</para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <param name="dataStream"> The <see cref="ImGearPDFStream"/> object to set to the image's data stream.</param>
		/// <seealso cref="GetDataStream"/>
		public void SetDataStream(	ImGearPDEImageDataFlags options,	
									ImGearPDEFilterArray filters,
									ImGearPDFStream dataStream)
		{
			try
			{
				// Both filters and dataStream are dereferenced, so neither may be null here,
				// unlike in the constructor, where they are optional.
				iPDEImage_SetDataStream(this.m_resource, options, filters.Resource, dataStream.Resource);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
		}

		/// <summary>
        /// <para>
        /// Gets the image's color mask. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <returns>
        /// <para>
		/// An Int32 array. </para>
        /// <para>
        /// May raise <see cref="ImGearPDFException"/>.</para>
        /// </returns>
		/// <seealso cref="SetColorMask"/>
		public Int32[] GetColorMask()
		{
			Int32[] retVal = null;
			try
			{
				// Starting at 0 tells the engine there is no buffer. It answers by writing the
				// required element count back through the ref.
				Int32 arraysize = 0;
				iPDEImage_GetColorMask(this.m_resource, null, ref arraysize);
				// This allocation relies on arraysize having been updated by the first call. If it
				// is still 0, the result is an empty array.
				retVal = new Int32[arraysize];
				// The same variable is passed again as the capacity and can be rewritten with the
				// count actually stored.
				iPDEImage_GetColorMask(this.m_resource, retVal, ref arraysize);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
			return retVal;
		}

		/// <summary>
        /// <para>
        /// Sets the image's color mask. </para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <param name="mask">The Int32 array to set to the image.</param>
		/// <seealso cref="GetColorMask"/>
		public void SetColorMask(Int32[] mask)
		{
			try
			{
				// The length passed is the element count. mask must not be null.
				iPDEImage_SetColorMask(this.m_resource, mask, mask.Length);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
		}

		/// <summary>
        /// <para>
        /// Gets the image's dictionary.</para>
        /// <para>
        /// <b>Platforms:</b> Windows Desktop/Server, Linux Desktop/Server,
        /// Windows CE, Windows Mobile, Windows Phone, .Net Core, iOS, Android, UWP</para>
		/// </summary>
		/// <returns>
        /// <para>
		/// An <see cref="ImGearPDFBasDict"/> object that represents the dictionary. </para>
        /// <para>
        /// May raise <see cref="ImGearPDFException"/>.</para>
        /// </returns>
		public ImGearPDFBasDict GetDictionary()
		{
			ImGearPDFBasDict retVal = null;
			try
			{
				// The image's Cos object is treated as a dictionary. No type check is made before
				// wrapping.
				IntPtr cosObj = iPDEImage_GetCosObj(this.m_resource);
				retVal = new ImGearPDFBasDict(cosObj);
			}
			catch(Exception ex)
			{
				SetLastError(ex);
			}
			return retVal;
		}
	}
}
