using System;
using System.Drawing;
using System.Windows.Forms;
using System.IO;
using System.Runtime.InteropServices;
using System.Security.Cryptography.X509Certificates;

namespace ImageGear.Formats.PDF
{
  /// <summary>
  /// This class represents an ImGearPDEXGroup object that can hold attribute
  /// information for a transparency group XObject.
  /// </summary>
  /// <seealso cref="ImGearPDEElement"/>
  public sealed class ImGearPDEXGroup :
    ImGearPDEElement
  {
    /// <param name="nativeObj">Handle to a native PDE transparency group object.</param>
    /// <returns>
    /// If the value is TRUE, paint the transparency group and its
    /// children in an isolated mode; if FALSE, not. 
    /// </returns>
    /// <exception csname="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern bool CPDEXGroup_GetIsolated (IntPtr nativeObj);

    /// <param name="nativeObj">Handle to a native PDE transparency group object.</param>
    /// <param name="isolated">PDF boolean value of the isolated flag.</param>
    /// <exception csname="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern void CPDEXGroup_SetIsolated (IntPtr nativeObj, ushort isolated);

    /// <summary>
    /// A flag specifying whether to paint the transparency group and its
    /// children in an isolated mode.
    /// </summary>
    /// <remarks>
    /// If the isolated flag value is TRUE, paint the transparency group 
    /// and its children in an isolated mode; if FALSE, not.
    /// </remarks>
    /// <exception cref="ImGearPDFException"/>
    /// <seealso cref="Knockout"/>
    public bool Isolated
    {
      get
      {
        // The value stays false if the native call does not assign it.
        bool bRes = false;
        try
        {
          bRes = CPDEXGroup_GetIsolated (az);
        }
        catch (Exception e)
        {
          RethrowException (e);
        }
        return bRes;
      }

      set
      {
        try
        {
          // The managed bool is converted to the PDF boolean form the native setter takes as a
          // ushort. The getter, by contrast, returns a marshalled bool directly.
          CPDEXGroup_SetIsolated (az, ImGearPDF.BoolToUShort(value));
        }
        catch (Exception e)
        {
          RethrowException (e);
        }
      }
    }

    /// <param name="nativeObj">Handle to a native PDE transparency group object.</param>
    /// <returns>
    /// If the value is TRUE, the transparency group is a knockout group;
    /// if FALSE, not. 
    /// </returns>
    /// <exception csname="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern bool CPDEXGroup_GetKnockout (IntPtr nativeObj);

    /// <param name="nativeObj">Handle to a native PDE transparency group object.</param>
    /// <param name="knockout">PDF boolean value of the knockout flag.</param>
    /// <exception csname="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern void CPDEXGroup_SetKnockout (IntPtr nativeObj, ushort knockout);

    /// <summary>
    /// A flag specifying whether the transparency group is a knockout group.
    /// </summary>
    /// <remarks>
    /// If the knockout flag value is TRUE, the transparency group is a
    /// knockout group; if FALSE, not.
    /// </remarks>
    /// <exception cref="ImGearPDFException"/>
    /// <seealso cref="Isolated"/>
    public bool Knockout
    {
      get
      {
        // The value stays false if the native call does not assign it.
        bool bRes = false;
        try
        {
          bRes = CPDEXGroup_GetKnockout (az);
        }
        catch (Exception e)
        {
          RethrowException (e);
        }
        return bRes;
      }

      set
      {
        try
        {
          // This uses the same bool-to-PDF-boolean conversion as Isolated, because the native
          // setter takes a ushort.
          CPDEXGroup_SetKnockout (az, ImGearPDF.BoolToUShort(value));
        }
        catch (Exception e)
        {
          RethrowException (e);
        }
      }
    }

    /// <summary>
    /// Internal Use only!!!
    /// </summary>
    internal ImGearPDEXGroup(IntPtr pHandle)
    {
      // This wraps an existing native handle without creating anything. The caller supplies a
      // handle that already refers to a transparency group.
      az = pHandle;
    }

    /// <summary>
    /// Creates a native transparency group object.
    /// </summary>
    /// <param name="doc">Handle to the native document that uses the transparency group XObject.</param>
    /// <param name="options">Option flags describing the characteristics of the transparency group to be used.</param>
    /// <exception cref="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern IntPtr CPDEXGroup_Create (IntPtr doc, ImGearPDEXGroupCreateFlags options);

    /// <param name="nativeObj">Handle to a native PDE transparency group object.</param>
    /// <returns>
    /// Handle to a new PDE color space object containing a duplicate
    /// of the current value.
    /// </returns>
    /// <exception csname="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern IntPtr CPDEXGroup_AcquireColorSpace (IntPtr nativeObj);

    /// <summary>
    /// Sets the group's color space to the specified value if the group
    /// entry does not already hold a value or its value is not the
    /// color space entry now specified.
    /// </summary>
    /// <param name="nativeObj">Handle to a native PDE element.</param>
    /// <param name="colorSpace">Handle to a PDE color space object. This must not be NULL.</param>
    /// <exception csname="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern void CPDEXGroup_SetColorSpace (IntPtr nativeObj,
          IntPtr colorSpace);

    /// <summary>
    /// This constructor creates an ImGearPDEXGroup object that is
    /// used to add attribute information to a transparency group XObject.
    /// </summary>
    /// <param name="document">
    /// PDF document object that uses the newly-created
    /// transparency group XObject.
    /// </param>
    /// <param name="options">
    /// Option flags describing the characteristics of the
    /// transparency group to be used.
    /// </param>
    /// <exception csname="ImGearPDFException"/>
    public ImGearPDEXGroup (ImGearPDFDocument document,
        ImGearPDEXGroupCreateFlags options)
    {
      try
      {
        // The native group is created against the document's Cos-level handle reached through
        // PDFDoc. A null document throws before the native call.
        az = CPDEXGroup_Create (document.PDFDoc.CosDoc, options);
      }
      catch (Exception e)
      {
        RethrowException (e);
      }
    }

    /// <summary>
    /// Returns a copy of the color space object associated with this transparency group XObject.
    /// </summary>
    /// <returns>Color space to be used when blending operations.</returns>
    /// <exception cref="ImGearPDFException"/>
    /// <seealso cref="SetColorSpace"/>
    public ImGearPDEColorSpace GetColorSpace ()
    {
      ImGearPDEColorSpace colorSpace = null;
      try
      {
        // The native call returns a new colour space holding a duplicate of the group's value. The
        // wrapper therefore refers to a copy, and changing it does not alter the group until
        // SetColorSpace is called.
        colorSpace = new ImGearPDEColorSpace (CPDEXGroup_AcquireColorSpace (az));
      }
      catch (Exception e)
      {
        RethrowException (e);
      }
      return colorSpace;
    }

    /// <summary>
    /// Sets the color space object for this transparency group.
    /// </summary>
    /// <param name="colorSpace">
    /// Handle to a PDE color space object. This must not be NULL. 
    /// </param>
    /// <exception cref="ImGearPDFException"/>
    /// <seealso cref="GetColorSpace"/>
    public void SetColorSpace (ImGearPDEColorSpace colorSpace)
    {
      try
      {
        // The native side requires a non-null colour space. A null argument throws here when its
        // handle is read, before native code runs.
        CPDEXGroup_SetColorSpace (az, colorSpace.az);
      }
      catch (Exception e)
      {
        RethrowException (e);
      }
    }
  }

  /// <summary>
  /// This class represents an ImGearPDEXObject for manipulation or addition 
  /// to an ImGearPDFContentObject element.
  /// </summary>
  /// <remarks>
  /// Note that the ImGearPDEXObject class is derived from the ImGearPDEElement class.
  /// Please see the ImGearPDEElement reference documentation topic for additional methods
  /// which are available on all ImGearPDEElement objects.
  /// </remarks>
  /// <seealso cref="ImGearPDEElement"/>
  /// <seealso cref="ImGearPDFContentObject"/>
  public sealed class ImGearPDEXObject :
    ImGearPDEElement
  {

    /// <exception csname="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern IntPtr CPDEXObject_Create (IntPtr nativeObj);

    /// <summary>
    /// Internal Use only!!!
    /// </summary>
    internal ImGearPDEXObject (IntPtr pHandle)
    {
      // This wraps an existing native XObject handle as is.
      az = pHandle;
    }

    /// <summary>
    /// This constructor creates a new PDF external object instance.
    /// </summary>
    /// <param name="value">
    /// PDF base object, which must be a stream. 
    /// </param>
    /// <exception csname="ImGearPDFException"/>
    public ImGearPDEXObject (ImGearPDFBasObj value)
    {
      try
      {
        // The base object must be a stream, and the native create call checks this. A null value
        // throws before native code runs.
        az = CPDEXObject_Create (value.az);
      }
      catch (Exception e)
      {
        RethrowException (e);
      }
    }
  }




  /// <summary>
  /// This class wraps a native PDE image object.
  /// </summary>
  /// <remarks>
  /// Note that the ImGearPDEImage class is derived from the ImGearPDEElement class.
  /// Please see the ImGearPDEElement reference documentation topic for additional methods
  /// which are available on all ImGearPDEElement objects.
  /// </remarks>
  /// <seealso cref="ImGearPDEElement"/>
  public sealed class ImGearPDEImage :
    ImGearPDEElement
  {
    /// <returns> TRUE if the image is JPEG-encoded, otherwise false.</returns>
    /// <exception csname="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern bool CPDEImage_DataIsEncoded(IntPtr nativeObj,
          ref int dataType);


    /// <summary>
    /// This property returns TRUE if the image is JPEG-encoded.
    /// </summary>
    /// <exception cref="ImGearPDFException"/>
    /// <seealso cref="EncodedLength"/>
    public bool IsDataEncoded
    {
      get
      {
        bool isEncoded = false;
        try
        {
          // Only the boolean result is wanted here. The length output is written into a scratch
          // variable and discarded.
          int dummy = 0;
          isEncoded = CPDEImage_DataIsEncoded (az, ref dummy);
        }
        catch (Exception e)
        {
          RethrowException (e);
        }
        return isEncoded;
      }
    }


    /// <summary>
    /// This property returns the size of the encoded image.
    /// If the image is not JPEG-encoded, this property will return -1.
    /// </summary>
    /// <exception cref="ImGearPDFException"/>
    /// <seealso cref="IsDataEncoded"/>
    public int EncodedLength
    {
      get
      {
        // The value stays 0 if the native call does not write the length.
        int encodedLength = 0;
        try
        {
          // This is the same native call as IsDataEncoded, but here the result is ignored and only
          // the length output is kept. The documentation gives -1 for data that is not
          // JPEG-encoded, and that value comes from the native side.
          CPDEImage_DataIsEncoded (az, ref encodedLength);
        }
        catch (Exception e)
        {
          RethrowException (e);
        }
        return encodedLength;
      }
    }



    /// <returns> The length of the image data stream. </returns>
    /// <exception csname="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern int CPDEImage_GetDataLen(IntPtr nativeObj );

    /// <summary>
    /// This property returns the length of the image data stream. 
    /// </summary>
    /// <remarks>
    /// Note that the final data length will not be known until image's 
    /// data stream has been deflated. This call is expensive: avoid using it.
    /// </remarks>
    /// <exception cref="ImGearPDFException"/>
    public int DataLength
    {
      get
      {
        int dataLength = 0;
        try
        {
          // The remarks say the final length is known only after the data stream has been
          // deflated, so a value read earlier may differ.
          dataLength = CPDEImage_GetDataLen (az);
        }
        catch (Exception e)
        {
          RethrowException (e);
        }
        return dataLength;
      }
    }


    [DllImport ("IGPDF17nu.dll")]
      static extern bool CPDEImage_IsXObject(IntPtr nativeObj);

    /// <exception csname="ImGearPDFException"/>
    public bool IsXObject
    {
      get
      {
        bool bRes = false;
        try
        {
          bRes = CPDEImage_IsXObject (az);
        }
        catch (Exception e)
        {
          RethrowException (e);
        }
        return bRes;
      }
    }


    [DllImport ("IGPDF17nu.dll")]
      static extern bool CPDEImage_HasSoftMask(IntPtr nativeObj);

    /// <exception csname="ImGearPDFException"/>
    public bool HasSoftMask
    {
      get
      {
        bool bRes = false;
        try
        {
          bRes = CPDEImage_HasSoftMask (az);
        }
        catch (Exception e)
        {
          RethrowException (e);
        }
        return bRes;
      }
    }



    /// <summary>
    /// Internal Use only!!!
    /// </summary>
    internal ImGearPDEImage(IntPtr pHandle)
    {
      // This wraps an existing native image handle. GetSoftMask uses it for the mask image.
      az = pHandle;
    }

    /// <summary>
    /// Creates a native image with the specified attributes.
    /// </summary>
    /// <param name="attributes">Image attributes.</param>
    /// <param name="matrix">Transformation matrix of the image.</param>
    /// <param name="options">Flags indicating how the image data is to be interpreted.</param>
    /// <param name="colorSpace">Handle to a native PDE color space object.</param>
    /// <param name="color">Native color value, or null.</param>
    /// <param name="filters">Handle to a native filter array, or zero.</param>
    /// <param name="dataStream">Handle to a native data stream, or zero.</param>
    /// <param name="data">The image data.</param>
    /// <param name="nDataLength">The length of the image data.</param>
    /// <exception cref="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern IntPtr CPDEImage_Create ([In]ImGearPDEImageAttrs attributes,
          [In]ImGearPDFFixedMatrix matrix, ImGearPDEImageDataFlags options,
          IntPtr colorSpace, [In]FileStorage.oz color,
          IntPtr filters, IntPtr dataStream, byte[] data, int nDataLength);

    /// <summary>
    /// This constructor creates an image with the specified attributes.
    /// File images can be created with this method.
    /// </summary>
    /// <param name="attributes">
    /// Image attributes. Some of these attributes must be provided even if they are
    /// specified when setting data.
    /// </param>
    /// <param name="matrix">
    /// Transformation matrix mapping the default positioning of the image to the desired
    /// position within the page.
    /// </param>
    /// <param name="options">
    /// Flags indicating how the image data is to be interpreted.
    /// </param>
    /// <param name="colorSpace">
    /// The color space of the image.
    /// </param>
    /// <param name="color">
    /// An ImGearPDEColorValue object that contains a color with a number of components
    /// appropriate for the specified color space.
    /// </param>
    /// <param name="filters">
    /// An ImGearPDEFilterArray object. If this value is non-null, image data is specified
    /// as a filter array.
    /// </param>
    /// <param name="dataStream">
    /// An ImGearPDFStream object. If this value is non-null, image data is specified as a
    /// data stream.
    /// </param>
    /// <param name="data">
    /// The image data.
    /// </param>
    /// <exception cref="ImGearPDFException"/>
    public ImGearPDEImage (ImGearPDEImageAttrs attributes, ImGearPDFFixedMatrix matrix,
        ImGearPDEImageDataFlags options, ImGearPDEColorSpace colorSpace,
        ImGearPDEColorValue color, ImGearPDEFilterArray filters,
        ImGearPDFStream dataStream, byte[] data)
    {
      try
      {
        // Optional arguments map null to a native null: null for the colour value and IntPtr.Zero
        // for the filter and stream handles. colorSpace is required, and a null value throws when
        // its handle is read.
        az = CPDEImage_Create (attributes, matrix, options, colorSpace.az,
            color == null ? null : color.NativeObject,
            filters == null ? IntPtr.Zero : filters.a,
            dataStream == null ? IntPtr.Zero : dataStream.az,
            data, data == null ? 0 : data.Length);
      }
      catch (Exception e)
      {
        RethrowException (e);
      }
    }

    /// <summary>
    /// Internal Use only!!!
    /// </summary>
    internal ImGearPDEImage (ImGearPDEImageAttrs attributes, ImGearPDFFixedMatrix matrix,
        ImGearPDEImageDataFlags options, ImGearPDEColorSpace colorSpace,
        ImGearPDEColorValue color, ImGearPDEFilterArray filters,
        ImGearPDFStream dataStream, byte[] data, int dataLength)
    {
      try
      {
        // This internal overload takes the length from the caller instead of data.Length, so a
        // caller can pass only a prefix of the buffer. The length must not exceed data.Length.
        az = CPDEImage_Create (attributes, matrix, options, colorSpace.az,
            color == null ? null : color.NativeObject,
            filters == null ? IntPtr.Zero : filters.a,
            dataStream == null ? IntPtr.Zero : dataStream.az,
            data, dataLength);
      }
      catch (Exception e)
      {
        RethrowException (e);
      }
    }

    /// <param name="nativeObj">
    /// Handle to a native PDE object expected to identify an image element.
    /// </param>
    /// <returns>Handle to the new color space object.</returns>
    /// <exception csname="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern IntPtr CPDEImage_GetColorSpace (IntPtr nativeObj);

    /// <summary>
    /// Sets the image's color space to the specified value.
    /// </summary>
    /// <param name="nativeObj">
    /// Handle to a native PDE object expected to identify an image element.
    /// </param>
    /// <param name="colorSpace">
    /// Handle to a PDE color space object. If the image uses an
    /// internal color space, removes the color space entry from the image's
    /// image dictionary; in this case the pointer to the PDE color space
    /// object is ignored.
    /// </param>
    /// <exception cref="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern void CPDEImage_SetColorSpace (IntPtr nativeObj,
          IntPtr colorSpace);

    /// <summary>
    /// Gets simple image attributes, as opposed to complex ones.
    /// </summary>
    /// <param name="nativeObj">
    /// Handle to a native PDE object expected to identify an image element.
    /// </param>
    /// <param name="attributes_inout">
    /// Image attributes indicating the characteristics of the image.
    /// </param>
    /// <exception csname="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern void CPDEImage_GetAttrs (IntPtr nativeObj,
          [In][Out]ImGearPDEImageAttrs attributes_inout);

    /// <summary>
    /// Gets the image's filter array.
    /// </summary>
    /// <param name="nativeObj">
    /// Handle to a native PDE object expected to identify an image element.
    /// </param>
    /// <param name="filters">
    /// Handle to a PDE filter array object. If this value is NULL,
    /// the number of filters is returned as the function's result value.
    /// If this value is non-NULL, the classes of the filters are returned
    /// as an array in the PDE filter array object; the function's result
    /// value returned is a count of the number of filters.
    /// </param>
    /// <returns>
    /// Number of filters present in filter array.
    /// </returns>
    /// <exception csname="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern int CPDEImage_GetFilterArray (IntPtr nativeObj,
          IntPtr filters);

    /// <summary>
    /// Acquires the image data.
    /// </summary>
    /// <param name="nativeObj">
    /// Handle to a native PDE object.
    /// </param>
    /// <param name="dataLength">
    /// Actual length of data returned.
    /// </param>
    /// <param name="data_out">
    /// Returns a pointer to the image data. This buffer will only be allocated if
    /// <i>data_out</i> != NULL, <i>data_out->val</i> == NULL and dataLength > 0.
    /// If this buffer is allocated it will be released when <i>nativeObj</i> is
    /// destroyed, therefore this buffer should not be copied and should not be
    /// manually deallocated. If this is not large enough, PDEError_InsufficientRoom
    /// will be returned with dataLength set to the minimum required length.
    /// </param>
    /// <exception csname="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern void CPDEImage_GetData (IntPtr nativeObj,
          int dataLength, [MarshalAs (UnmanagedType.LPArray)]
          byte[] data_out);

    /// <summary>
    /// Sets the image data.
    /// </summary>
    /// <param name="nativeObj">
    /// Handle to a native PDE object.
    /// </param>
    /// <param name="options">
    /// Flags indicating how the image data is to be interpreted.
    /// </param>
    /// <param name="data_in">
    /// The image data.
    /// </param>
    /// <param name="dataLength">
    /// The length of the image data.
    /// </param>
    /// <exception csname="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern void CPDEImage_SetData (IntPtr nativeObj,
          ImGearPDEImageDataFlags options, [MarshalAs (UnmanagedType.LPArray)]
          byte[] data_in, int dataLength);

    /// <summary>
    /// Returns the image's decode array.
    /// </summary>
    /// <param name="nativeObj">
    /// Handle to a native PDE object.
    /// </param>
    /// <param name="decodeArray_out">
    /// Returns a PDFDecodeArray object that contains the image's decode array.
    /// The decodeArray_out parameter can be set to NULL, and the function will set
    /// decodeArray_out.length to the length of the decodeArray_out.val buffer required.
    /// </param>
    /// <param name="arraySize">
    /// Size of the decodeArray_out.length buffer.
    /// </param>
    /// <returns>
    /// Returns the number of integers in the array. The result is usually
    /// twice the number of image components. If the PDEImage object has
    /// no decode array, zero is returned.
    /// </returns>
    /// <exception csname="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern int CPDEImage_GetDecodeArray (IntPtr nativeObj,
          [MarshalAs (UnmanagedType.LPArray)]
          int[] decodeArray_out, int arraySize);

    /// <summary>
    /// Sets the image's decode array.
    /// </summary>
    /// <param name="nativeObj">
    /// Handle to a native PDE object.
    /// </param>
    /// <param name="decodeArray_in">PDFDecodeArray object.</param>
    /// <param name="arraySize">Size of decod array.</param>
    /// <exception csname="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern void CPDEImage_SetDecodeArray (IntPtr nativeObj,
          [MarshalAs (UnmanagedType.LPArray)]
          int[] decodeArray_in, int arraySize);

    /// <summary>
    /// Returns the image's matte array.
    /// </summary>
    /// <param name="nativeObj">
    /// Handle to a native PDE object.
    /// </param>
    /// <param name="matteArray_out">
    /// Returns a PDFMatteArray object that contains the image's matte array.
    /// The matteArray_out parameter can be set to NULL, and the function will set
    /// matteArray_out.length to the length of the matteArray_out.val buffer required.
    /// </param>
    /// <param name="arraySize">
    /// Size of the matteArray_out.length buffer.
    /// </param>
    /// <returns>
    /// Returns the number of integers in the array. The result is usually
    /// twice the number of image components. If the PDEImage object has
    /// no matte array, zero is returned.
    /// </returns>
    /// <exception csname="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern int CPDEImage_GetMatteArray (IntPtr nativeObj,
          [MarshalAs (UnmanagedType.LPArray)]
          int[] matteArray_out, int arraySize);

    /// <summary>
    /// Sets the image's matte array.
    /// </summary>
    /// <param name="nativeObj">
    /// Handle to a native PDE object.
    /// </param>
    /// <param name="matteArray_in">
    /// Contains the new matte array of the image. If the value
    /// provided is NULL, removes the matte array entry from the
    /// image's dictionary.
    /// </param>
    /// <param name="arraySize">Size of decod array.</param>
    /// <exception csname="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern void CPDEImage_SetMatteArray (IntPtr nativeObj,
          [MarshalAs (UnmanagedType.LPArray)]
          int[] matteArray_in, int arraySize);


    /// <summary>
    /// Returns the image's soft mask.
    /// </summary>
    /// <param name="nativeObj">
    /// Handle to a native PDE object.
    /// </param>
    /// <returns>Handle to a soft mask PDE image object.</returns>
    /// <exception csname="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern IntPtr CPDEImage_GetSoftMask (IntPtr nativeObj);

    /// <summary>
    /// Sets the image's soft mask.
    /// </summary>
    /// <param name="nativeObj">
    /// Handle to a native PDE object.
    /// </param>
    /// <param name="softMask">Handle to a soft mask PDE image object;
    /// removes the soft mask from the image if this is NULL.
    /// </param>
    /// <exception csname="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern void CPDEImage_SetSoftMask (IntPtr nativeObj,
          IntPtr softMask);


    /// <summary>
    /// Returns the image's data stream.
    /// </summary>
    /// <param name="nativeObj">
    /// Handle to a native PDE object.
    /// </param>
    /// <param name="options">
    /// Options flags indicating how the returned data stream is to
    /// be interpreted.
    /// </param>
    /// <returns>
    /// Handle to a PDF dictionary object; valid only if no error occurs.
    /// </returns>
    /// <exception csname="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern IntPtr CPDEImage_GetDataStream (IntPtr nativeObj,
          ImGearPDEImageDataFlags options);

    /// <summary>
    /// Sets the image's data stream.
    /// </summary>
    /// <param name="nativeObj">
    /// Handle to a native PDE object.
    /// </param>
    /// <param name="options">
    /// Flags indicating how the provided data stream is to be interpreted.
    /// </param>
    /// <param name="filters">
    /// Handle to a PDE filter array object; if this value is NULL,
    /// no filters are applied.
    /// </param>
    /// <param name="dataStream">
    /// Handle to a PDF stream object containing the image data.
    /// </param>
    /// <exception csname="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern void CPDEImage_SetDataStream (IntPtr nativeObj,
          ImGearPDEImageDataFlags options, IntPtr filters, IntPtr dataStream);


    /// <summary>
    /// Returns the image's color mask.
    /// </summary>
    /// <param name="nativeObj">
    /// Handle to a native PDE object.
    /// </param>
    /// <param name="maskValues_out">
    /// Returns a PDFColorMask object that contains the image's color mask.
    /// The maskValues_out parameter can be set to NULL, and the function will set
    /// maskValues_out.length to the length of the maskValues_out.val buffer required.
    /// </param>
    /// <param name="arraySize">
    /// Size of the maskValues_out.length buffer.
    /// </param>
    /// <exception csname="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern void CPDEImage_GetColorMask (IntPtr nativeObj,
          [MarshalAs (UnmanagedType.LPArray)] int[] maskValues_out,
          ref int arraySize);

    /// <summary>
    /// Sets the image's color mask.
    /// </summary>
    /// <param name="nativeObj">
    /// Handle to a native PDE object.
    /// </param>
    /// <param name="maskValues_in">
    /// Pointer to the new color mask of the image. If the entry
    /// does not already exist it will be added to the end of the image's
    /// dictionary.
    /// </param>
    /// <param name="arraySize">Size of decod array.</param>
    /// <exception csname="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern void CPDEImage_SetColorMask (IntPtr nativeObj,
          [MarshalAs (UnmanagedType.LPArray)] int[] maskValues_in,
          int arraySize);

    /// <summary>
    /// Returns the image's dictionary as a PDF dictionary object.
    /// </summary>
    /// <param name="nativeObj">
    /// Handle to a native PDE object.
    /// </param>
    /// <returns>A pointer to the PDFBasDict object representing the image's dictionary.</returns>
    /// <exception csname="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern IntPtr CPDEImage_GetCosObj (IntPtr nativeObj);


    /// <summary>
    /// This method returns the color space object associated with this image.
    /// </summary>
    /// <returns>
    /// Color space to be used when blending operations.
    /// </returns>
    /// <exception cref="ImGearPDFException"/>
    /// <seealso cref="SetColorSpace"/>
    public ImGearPDEColorSpace GetColorSpace ()
    {
      ImGearPDEColorSpace colorSpace = null;
      try
      {
        // Each call wraps a fresh handle returned by the native side, so two calls produce two
        // separate wrapper objects.
        colorSpace = new ImGearPDEColorSpace (CPDEImage_GetColorSpace (az));
      }
      catch (Exception e)
      {
        RethrowException (e);
      }
      return colorSpace;
    }

    /// <summary>
    /// Sets the image's color space to the specified value.
    /// </summary>
    /// <param name="colorSpace">
    /// An ImGearPDEColorSpace object. If the image uses an internal color space,
    /// removes the color space entry from the image's image dictionary; in this case
    /// the pointer to the PDE color space object is ignored.
    /// </param>
    /// <exception cref="ImGearPDFException"/>
    /// <seealso cref="GetColorSpace"/>
    public void SetColorSpace (ImGearPDEColorSpace colorSpace)
    {
      try
      {
        // If the image uses an internal colour space, the native call removes the colour-space
        // entry and ignores this handle. colorSpace must still be non-null, because its handle is
        // read here.
        CPDEImage_SetColorSpace (az, colorSpace.az);
      }
      catch (Exception e)
      {
        RethrowException (e);
      }
    }

    /// <summary>
    /// Returns image attribute settings.
    /// </summary>
    /// <remarks>
    /// Note that this call only returns simple image attributes.
    /// </remarks>
    /// <returns>
    /// Image attributes indicating the characteristics of the image.
    /// </returns>
    /// <exception cref="ImGearPDFException"/>
    public ImGearPDEImageAttrs GetAttributes ()
    {
      // The attributes object is allocated here and filled in place, because the native parameter
      // is marshalled In/Out.
      ImGearPDEImageAttrs attributes = new ImGearPDEImageAttrs ();
      try
      {
        CPDEImage_GetAttrs (az, attributes);
      }
      catch (Exception e)
      {
        RethrowException (e);
      }
      return attributes;
    }

    /// <summary>
    /// Returns this image's filter array.
    /// </summary>
    /// <returns>
    /// The filter array of the image.
    /// </returns>
    /// <exception cref="ImGearPDFException"/>
    public ImGearPDEFilterArray GetFilterArray ()
    {
      ImGearPDEFilterArray filterArray = null;
      try
      {
        // With a zero filter handle the native call only returns the number of filters. This count
        // sizes the managed filter array before the second call fills it.
        int nFilters = CPDEImage_GetFilterArray (az, System.IntPtr.Zero);
        filterArray = new ImGearPDEFilterArray (nFilters);
        // The second call writes the filter classes into the array allocated from the first count.
        CPDEImage_GetFilterArray (az, filterArray.a);
      }
      catch (Exception e)
      {
        RethrowException (e);
      }
      return filterArray;
    }

    /// <summary>
    /// Returns a raw image.
    /// </summary>
    /// <returns>
    /// The image data as a byte array.
    /// </returns>
    /// <exception cref="ImGearPDFException"/>
    public byte[] GetData ()
    {
      byte[] data = null;
      try
      {
        // The buffer is sized from the data length, which the DataLength remarks describe as an
        // expensive call. If the length is 0, an empty array is returned.
        int dataLength = CPDEImage_GetDataLen (az);
        data = new byte[dataLength];
        // The managed buffer is passed with a length argument of 0, and the native side writes
        // into it. The array was sized from CPDEImage_GetDataLen just above.
        CPDEImage_GetData (az, 0, data);
      }
      catch (Exception e)
      {
        RethrowException (e);
      }
      return data;
    }

    /// <summary>
    /// Set the image's data to the data provided.
    /// </summary>
    /// <param name="options">
    /// Flags indicating how the image data is to be interpreted.
    /// </param>
    /// <param name="data">
    /// The image data.
    /// </param>
    /// <exception cref="ImGearPDFException"/>
    public void SetData (ImGearPDEImageDataFlags options, byte[] data)
    {
      try
      {
        // The length always comes from the array itself, so a null array throws before reaching
        // native code. The constructor instead maps null data to length 0.
        CPDEImage_SetData (az, options, data, data.Length);
      }
      catch (Exception e)
      {
        RethrowException (e);
      }
    }

    /// <summary>
    /// Returns the image's decode array.
    /// </summary>
    /// <returns>
    /// An int array of the image's decode array.
    /// </returns>
    /// <exception cref="ImGearPDFException"/>
    public int[] GetDecodeArray ()
    {
      int[] decodeArray = null;
      try
      {
        // The first call passes a null buffer and size 0 so the native side returns only the
        // element count. If the image has no decode array the count is 0, and an empty array is
        // returned rather than null.
        int arraySize = CPDEImage_GetDecodeArray (az, null, 0);
        decodeArray = new int[arraySize];
        // The second call fills the buffer allocated from the first call's count. Its length is
        // passed as an element count.
        CPDEImage_GetDecodeArray (az, decodeArray, decodeArray.Length);
      }
      catch (Exception e)
      {
        RethrowException (e);
      }
      return decodeArray;
    }

    /// <summary>
    /// Sets the image's decode array.
    /// </summary>
    /// <param name="decodeArray">Array of ints representing the decode array.</param>
    /// <exception cref="ImGearPDFException"/>
    public void SetDecodeArray (int[] decodeArray)
    {
      try
      {
        // This size is passed as the element count, the same unit that GetDecodeArray and
        // SetMatteArray use.
        CPDEImage_SetDecodeArray (az, decodeArray,
            decodeArray.Length);
      }
      catch (Exception e)
      {
        RethrowException (e);
      }
    }

    /// <summary>
    /// Returns the image's matte array.
    /// </summary>
    /// <returns>
    /// An int array of the image's matte array.
    /// </returns>
    /// <exception cref="ImGearPDFException"/>
    public int[] GetMatteArray ()
    {
      int[] matteArray = null;
      try
      {
        // This uses the same count-then-fill pattern as the decode array. An image with no matte
        // array yields an empty array, not null.
        int arraySize = CPDEImage_GetMatteArray (az, null, 0);
        matteArray = new int[arraySize];
        CPDEImage_GetMatteArray (az, matteArray, matteArray.Length);
      }
      catch (Exception e)
      {
        RethrowException (e);
      }
      return matteArray;
    }

    /// <summary>
    /// Sets the image's matte array.
    /// </summary>
    /// <param name="matteArray">
    /// New matte array of the image. If the value provided is null,
    /// removes the matte array entry from the image's dictionary.
    /// </param>
    /// <exception cref="ImGearPDFException"/>
    public void SetMatteArray (int[] matteArray)
    {
      try
      {
        // A null array is passed through with size 0, which asks the native side to remove the
        // matte entry. Any other array is passed with its element count.
        CPDEImage_SetMatteArray (az, matteArray, matteArray == null ? 0 : matteArray.Length);
      }
      catch (Exception e)
      {
        RethrowException (e);
      }
    }

    /// <summary>
    /// Returns the image's soft mask.
    /// </summary>
    /// <returns>A soft mask (PDE image) object.</returns>
    /// <exception cref="ImGearPDFException"/>
    public ImGearPDEImage GetSoftMask ()
    {
      ImGearPDEImage softMask = null;
      try
      {
        // The handle is wrapped without checking it, so an image with no soft mask gives a wrapper
        // around whatever handle the native call returns. Check HasSoftMask first to know whether
        // a mask exists.
        softMask = new ImGearPDEImage (CPDEImage_GetSoftMask (az));
      }
      catch (Exception e)
      {
        RethrowException (e);
      }
      return softMask;
    }

    /// <summary>
    /// Sets the image's soft mask.
    /// </summary>
    /// <param name="softMask">
    /// Soft mask PDE image object; removes the soft mask from the image if this is null.
    /// </param>
    /// <exception cref="ImGearPDFException"/>
    public void SetSoftMask (ImGearPDEImage softMask)
    {
      try
      {
        // A null soft mask becomes IntPtr.Zero, which asks the native side to remove the mask.
        CPDEImage_SetSoftMask (az, softMask == null ? IntPtr.Zero : softMask.az);
      }
      catch (Exception e)
      {
        RethrowException (e);
      }
    }

    /// <summary>
    /// Returns the image's data stream.
    /// </summary>
    /// <param name="options">
    /// Flags indicating how the returned data stream is to be interpreted.
    /// </param>
    /// <returns>A PDF stream object; valid only if no error occurs.</returns>
    /// <exception cref="ImGearPDFException"/>
    public ImGearPDFStream GetDataStream (ImGearPDEImageDataFlags options)
    {
      ImGearPDFStream stream = null;
      try
      {
        // The stream is described as valid only if no error occurs. The options flags control how
        // the returned data is to be interpreted.
        stream = new ImGearPDFStream (CPDEImage_GetDataStream (az, options));
      }
      catch (Exception e)
      {
        RethrowException (e);
      }
      return stream;
    }

    /// <summary>
    /// Sets the image's data stream.
    /// </summary>
    /// <param name="options">
    /// Flags indicating how the provided data stream is to be interpreted.
    /// </param>
    /// <param name="filters">
    /// An ImGearPDEFilterArray object; if null, no filters are applied.
    /// </param>
    /// <param name="dataStream">A PDF stream object containing the image data.</param>
    /// <exception cref="ImGearPDFException"/>
    public void SetDataStream (ImGearPDEImageDataFlags options, ImGearPDEFilterArray filters,
        ImGearPDFStream dataStream)
    {
      try
      {
        // A null filter array maps to IntPtr.Zero, meaning no filters. dataStream is required, and
        // a null value throws when its handle is read.
        CPDEImage_SetDataStream (az, options, filters == null ? IntPtr.Zero : filters.a, dataStream.az);
      }
      catch (Exception e)
      {
        RethrowException (e);
      }
    }

    /// <summary>
    /// Returns the image's color mask.
    /// </summary>
    /// <returns>An int array of the image's color mask.</returns>
    /// <exception cref="ImGearPDFException"/>
    public int[] GetColorMask ()
    {
      int[] mask = null;
      try
      {
        int arraySize = 0;

        // The size is returned through the ref argument rather than as the result. The first call
        // with a null buffer only sets arraySize, which then sizes the allocation.
        CPDEImage_GetColorMask (az, null, ref arraySize);
        mask = new int[arraySize];
        // arraySize is passed by ref again and may be updated by this call. The returned array
        // keeps the length allocated above.
        CPDEImage_GetColorMask (az, mask, ref arraySize);
      }
      catch (Exception e)
      {
        RethrowException (e);
      }
      return mask;
    }

    /// <summary>
    /// Sets the image's color mask.
    /// </summary>
    /// <param name="mask">
    /// The new color mask of the image. If the entry does not already
    /// exist it will be added to the end of the image's dictionary.
    /// </param>
    /// <exception cref="ImGearPDFException"/>
    public void SetColorMask (int[] mask)
    {
      try
      {
        // The count passed is the element count. A null mask throws before the native call.
        CPDEImage_SetColorMask (az, mask, mask.Length);
      }
      catch (Exception e)
      {
        RethrowException (e);
      }
    }

    /// <summary>
    /// Returns the image's dictionary as a PDF dictionary object.
    /// </summary>
    /// <returns>
    /// An ImGearPDFBasDict object representing the image's dictionary.
    /// </returns>
    /// <exception cref="ImGearPDFException"/>
    public ImGearPDFBasDict GetDictionary ()
    {
      ImGearPDFBasDict imgDict = null;
      try
      {
        // The raw dictionary handle is wrapped as a PDF dictionary object.
        IntPtr dict = CPDEImage_GetCosObj (az);

        imgDict = new ImGearPDFBasDict (dict);
      }
      catch (Exception e)
      {
        RethrowException (e);
      }
      return imgDict;
    }
  }

  /// <summary>
  /// This class encapsulates a PDF path object which can be added to or extracted
  /// from an ImGearPDFContentObject element.
  /// </summary>
  /// <remarks>
  /// Note that the ImGearPDEPath class is derived from the ImGearPDEElement class.
  /// Please see the ImGearPDEElement reference documentation topic for additional methods
  /// which are available on all ImGearPDEElement objects.
  /// </remarks>
  /// <seealso cref="ImGearPDEElement"/>
  public sealed class ImGearPDEPath :
    ImGearPDEElement
  {
    /// <exception csname="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern ImGearPDEPathOpFlags CPDEPath_GetPaintOp (IntPtr nativeObj);

    /// <summary>
    /// A property for the PDE path painting operators.
    /// Can be ImGearPDEPathOpFlags.INVISIBLE, ImGearPDEPathOpFlags.FILL,
    /// ImGearPDEPathOpFlags.STROKE and ImGearPDEPathOpFlags.FILL_AND_STROKE.  
    /// </summary>
    public ImGearPDEPathOpFlags PaintOp
    {
      get
      {
        // INVISIBLE is the starting value, used only if the native call does not assign one.
        ImGearPDEPathOpFlags op = ImGearPDEPathOpFlags.INVISIBLE;
        try
        {
          op = CPDEPath_GetPaintOp (az);
        }
        catch (Exception e)
        {
          RethrowException (e);
        }
        return op;
      }

      set
      {
        try
        {
          // The value should be one of INVISIBLE, FILL, STROKE or FILL_AND_STROKE, as listed in
          // the property summary.
          CPDEPath_SetPaintOp (az, value);
        }
        catch (Exception e)
        {
          RethrowException (e);
        }
      }
    }

    /// <exception csname="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern void CPDEPath_SetPaintOp (IntPtr nativeObj,
          ImGearPDEPathOpFlags op);

    /// <summary>
    /// Internal method, Do not use!!!
    /// </summary>
    internal ImGearPDEPath(IntPtr pHandle)
    {
      // This wraps an existing native path handle.
      az = pHandle;
    }

    /// <returns>
    /// Handle to a new path object.
    /// </returns>
    /// <exception csname="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern IntPtr CPDEPath_Create ();

    /// <summary>
    /// This method creates a new path segment and appends it to the sub-path currently under construction.
    /// </summary>
    /// <param name="segmentType">
    /// Type of path-construction operator.
    /// </param>
    /// <param name="point1X">
    /// x- point coordinate.
    /// </param>
    /// <param name="point1Y">
    /// y- point coordinate.
    /// </param>
    /// <param name="point2X">
    /// x- point coordinate.
    /// </param>
    /// <param name="point2Y">
    /// y- point coordinate.
    /// </param>
    /// <param name="point3X">
    /// x- point coordinate.
    /// </param>
    /// <param name="point3Y">
    /// y- point coordinate.
    /// </param>
    /// <exception cref="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern void CPDEPath_AddSegment (IntPtr nativeObj,
          ImGearPDEPathElementType segmentType, int point1X, int point1Y,
          int point2X, int point2Y, int point3X, int point3Y);

    /// <param name="nativeObj">
    /// Handle to a native PDE object expected to identify a path element.
    /// </param>
    /// <param name="path_out">
    /// Returns a PDFPathData object containing path-construction operators and their
    /// associated operands. If the PDE path object contains any sub-paths still under
    /// construction, these sub-paths will be closed before the path data is returned. The
    /// data returned has the form of a sequence of 32-bit integers, which can be interpreted
    /// as a sequence of operators.
    /// </param>
    /// <param name="arraySize">
    /// Size of data.
    /// </param>
    /// <returns>
    /// Returns the number of integers in the array. If this value is returned
    /// as leass than required, any partial segments in the buffer will be removed.
    /// </returns>
    /// <exception cref="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern int CPDEPath_GetData (IntPtr nativeObj,
          [MarshalAs (UnmanagedType.LPArray)] int[] path_out, int arraySize);

    /// <summary>
    /// This method replaces the existing sub-path and all sub-paths associated with this PDE path
    /// object with the provided path data (which is assumed to be complete and valid).
    /// </summary>
    /// <param name="nativeObj">
    /// Handle to a native PDE object expected to identify a path element.
    /// </param>
    /// <param name="path_in">
    /// The PDFPathData object containing the new path data. The input data has the form of a
    /// sequence of 32-bit integers that can be interpreted as a sequence of operators.
    /// </param>
    /// <param name="arraySize">
    /// Array size.
    /// </param>
    /// <exception cref="ImGearPDFException"/>
    [DllImport ("IGPDF17nu.dll")]
      static extern void CPDEPath_SetData (IntPtr nativeObj,
          [MarshalAs (UnmanagedType.LPArray)] int[] path_in, int arraySize);

    /// <summary>
    /// This constructor creates a new, empty path element.
    /// </summary>
    /// <exception cref="ImGearPDFException"/>
    public ImGearPDEPath ()
    {
      try
      {
        // This creates an empty path. Segments are added with AddSegment or replaced as a whole
        // with SetData.
        az = CPDEPath_Create ();
      }
      catch (Exception e)
      {
        RethrowException (e);
      }
    }

    /// <summary>
    /// This method creates a new path segment and appends it to the sub-path currently under construction.
    /// </summary>
    /// <param name="segmentType">Type of path-construction operator.</param>
    /// <param name="point1X">x- point coordinate.</param>
    /// <param name="point1Y">y- point coordinate.</param>
    /// <param name="point2X">x- point coordinate.</param>
    /// <param name="point2Y">y- point coordinate.</param>
    /// <param name="point3X">x- point coordinate.</param>
    /// <param name="point3Y">y- point coordinate.</param>
    /// <exception cref="ImGearPDFException"/>
    public void AddSegment (ImGearPDEPathElementType segmentType,
        int point1X, int point1Y, int point2X, int point2Y, int point3X, int point3Y)
    {
      try
      {
        // All three points are always passed. Segment types that use fewer points still need
        // values for the unused ones.
        CPDEPath_AddSegment (az, segmentType, point1X, point1Y, point2X, point2Y, point3X, point3Y);
      }
      catch (Exception e)
      {
        RethrowException (e);
      }
    }

    /// <summary>
    /// This method returns the path data package of the path object.
    /// </summary>
    /// <returns>
    /// An int array containing the new path data. The data inside the int array has the form
    /// of a sequence of 32-bit integers, which can be interpreted as a sequence of operators and
    /// yet if the PDE path object contains any sub-paths still under construction, these sub-paths
    /// will be closed before the path data is returned.
    /// </returns>
    /// <exception cref="ImGearPDFException"/>
    public int[] GetData ()
    {
      int[] data = null;
      try
      {
        // This is the first of two calls. A null buffer with size 0 asks only for the required
        // size. The second call then fills a buffer of that size.
        int arraySize = CPDEPath_GetData (az, null, 0);
        // The native call reports the path size in bytes, not in ints, so the count is divided by
        // 4 to size the buffer. For example, 32 bytes gives 8 ints. The byte count, not
        // data.Length, is passed back on the second call.
        data = new int[arraySize / 4];
        CPDEPath_GetData (az, data, arraySize);
      }
      catch (Exception e)
      {
        RethrowException (e);
      }
      return data;
    }

    /// <summary>
    /// This method replaces the existing sub-path and all sub-paths associated with this PDE
    /// path object with the provided path data (which is assumed to be complete and valid). The
    /// data typically has the form of a sequence of 32-bit integers that can be interpreted as
    /// a sequence of operators.
    /// </summary>
    /// <param name="data">
    /// Int array containing the new path data. The input data has the form of a sequence
    /// of 32-bit integers that can be interpreted as a sequence of operators.
    /// </param>
    /// <exception cref="ImGearPDFException"/>
    public void SetData (int[] data)
    {
      try
      {
        // The native side takes the size in bytes, so the int count is multiplied by 4. For
        // example, 6 ints gives 24. A null array throws here before the native call is reached.
        CPDEPath_SetData (az, data, (data.Length) * 4);
      }
      catch (Exception e)
      {
        RethrowException (e);
      }
    }
  }
}
