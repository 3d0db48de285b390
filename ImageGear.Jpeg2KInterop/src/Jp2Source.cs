using System;
using System.Runtime.InteropServices;
using ImageGear.Core;
using ImageGear.Formats.JPEG2K;

namespace ImageGear.Jpeg2KInterop
{
    /*****************************************************************************/
    /// <summary>
    /// This class provides access to the boxes of a JP2 file that has been
    /// opened by means of this class.
    /// </summary>
    /*****************************************************************************/
    internal class Jp2Source : NativeResource
    {
        /// <summary>
        /// The exported factory returns an unmanaged pointer, which the constructor stores as
        /// NativeObject and DeleteNativeObject later passes to the matching delete export.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "CreateKduJP2SourceStream")]
        static private extern IntPtr fnCreateKduJP2SourceStream();
        /// <summary>
        /// This must receive the same pointer that the create export returned, and only once, or
        /// the native object would be freed twice.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "DeleteKduJP2SourceStream")]
        static private extern void fnDeleteKduJP2SourceStream( IntPtr pStream );

        /// <summary>
        /// With ThisCall, the first argument is the native instance pointer, so NativeObject must
        /// already be set before any of these member imports is called.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?open@jp2_source@@QAEXPAVkdu_compressed_source@@PAVkdu_output@@@Z", CallingConvention = CallingConvention.ThisCall)]
        static private extern void fnJP2SourceStreamOpen(IntPtr pNativeObject, IntPtr pSourceStreamInterface, IntPtr pExternalOutput );
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?close@jp2_source@@UAEXXZ", CallingConvention = CallingConvention.ThisCall)]
        static private extern void fnJP2SourceStreamClose(IntPtr pNativeObject);
        /// <summary>
        /// Each access export returns a small native state by value; only its pInterface field is
        /// kept and handed to the managed box wrapper.
        /// </summary>
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?access_resolution@jp2_source@@QAE?AVjp2_resolution@@XZ", CallingConvention = CallingConvention.ThisCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        static private extern KduState fnJP2StreamAccessResolution(IntPtr pNativeObject);
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?access_ipr@jp2_source@@QAE?AVjp2_text@@XZ", CallingConvention = CallingConvention.ThisCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        static private extern KduState fnJP2StreamAccessIPR(IntPtr pNativeObject);
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?access_xml@jp2_source@@QAE?AVjp2_text@@XZ", CallingConvention = CallingConvention.ThisCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        static private extern KduState fnJP2StreamAccessXML(IntPtr pNativeObject);
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?access_channels@jp2_source@@QAE?AVjp2_channels@@XZ", CallingConvention = CallingConvention.ThisCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        static private extern KduState fnJP2StreamAccessChannels(IntPtr pNativeObject);
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?access_palette@jp2_source@@QAE?AVjp2_palette@@XZ", CallingConvention = CallingConvention.ThisCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        static private extern KduState fnJP2StreamAccessPalette(IntPtr pNativeObject);
        [DllImport("IGJPEG2K14w.dll", EntryPoint = "?access_colour@jp2_source@@QAE?AVjp2_colour@@XZ", CallingConvention = CallingConvention.ThisCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        static private extern KduState fnJP2StreamAccessColour(IntPtr pNativeObject);

        /*****************************************************************************/
        // Constructors/destructors
        /*****************************************************************************/

        /*****************************************************************************/
        /// <summary>
        /// The main constructor for the class. This constructor allocates a native
        /// JP2 Source Stream and references it by the NativeObject property.
        /// </summary>
        /*****************************************************************************/
        public Jp2Source()
            : base()
        {
            // If creation throws and ProcessException returns, NativeObject keeps its default
            // value, and later calls on this instance pass that value to native code.
            try 
            { 
                this.NativeObject = fnCreateKduJP2SourceStream();
            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
        }

        /// <summary>
        /// Native memory is released here; exceptions are swallowed so that teardown of this
        /// wrapper never throws.
        /// </summary>
        protected override void DeleteNativeObject()
        {
            // Unlike the other methods, no exception is passed to ProcessException here; a failed
            // delete is silently ignored.
            try
            {
                fnDeleteKduJP2SourceStream(this.NativeObject);
            }
            catch (Exception exception)
            {
            }
        }

        /*****************************************************************************/
        /// <summary>
        /// This function opens the source JP2 for reading and associates it with a <see cref="Jp2Source"/>
        /// This method should be used, for instance, when the source JP2 has been read from a PDF stream
        /// or reside in memory.
        /// </summary>
        /// <param name="InputStream">Stream which contains the JP2 source.</param>
        /*****************************************************************************/
        public void Open(
                SourceStreamAdapter InputStream )
        {
            // The adapter must already wrap a live native source, since only its NativeObject
            // pointer is passed on.
            try
            {
                // The third argument is passed as IntPtr.Zero, so no external output object is
                // attached to the opened source.
                fnJP2SourceStreamOpen(this.NativeObject, InputStream.NativeObject, IntPtr.Zero);
            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }

        }

        /*****************************************************************************/
        /// <summary>
        /// This function closes the underlying <see cref="Jp2Source"/>.
        /// </summary>
        /*****************************************************************************/
        public void Close()
        {
            // Close does not free the native source object; that is still done by
            // DeleteNativeObject.
            try
            {
                fnJP2SourceStreamClose(this.NativeObject);
            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
        }

        /*****************************************************************************/
        /// <summary>
        /// This function accesses the resolution box in the file associated
        /// with this object.
        /// </summary>
        /// <returns>Jp2Resolution instance.</returns>
        /*****************************************************************************/
        public Jp2Resolution GetResolution()
        {
            // The result stays null when the native call throws and ProcessException returns, so
            // callers must allow for a null box.
            Jp2Resolution Resolution = null;
            try
            {
                // The wrapper only references state owned by the open source, so it should not be
                // used after Close.
                Resolution = new Jp2Resolution(fnJP2StreamAccessResolution(this.NativeObject).pInterface);
            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
            return Resolution;
        }

        /*****************************************************************************/
        /// <summary>
        /// This function accesses the Intellectual Property Right (IPR) box
        /// in the file associated with this object.
        /// </summary>
        /// <returns>Jp2Text instance.</returns>
        /*****************************************************************************/
        public Jp2Text GetIpr()
        {
            // This stays null when the native access fails and the exception is not rethrown.
            Jp2Text Text = null;
            try
            {
                // IPR and XML boxes share the Jp2Text wrapper; only the native access export
                // differs.
                Text = new Jp2Text(fnJP2StreamAccessIPR(this.NativeObject).pInterface);
            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
            return Text;
        }
        
        /*****************************************************************************/
        /// <summary>
        /// This function accesses the xml box in the file associated
        /// with this object.
        /// </summary>
        /// <returns>Jp2Text instance.</returns>
        /*****************************************************************************/
        public Jp2Text GetXml()
        {
            // This stays null on failure, in the same way as GetIpr.
            Jp2Text Text = null;
            try
            {
                Text = new Jp2Text(fnJP2StreamAccessXML(this.NativeObject).pInterface);
            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
            return Text;
        }
        
        /*****************************************************************************/
        /// <summary>
        /// This function accesses the channels box in the file associated
        /// with this object.
        /// </summary>
        /// <returns>Jp2Channels instance.</returns>
        /*****************************************************************************/
        public Jp2Channels GetChannels()
        {
            // This stays null on failure; the channels wrapper refers to state held by this
            // source.
            Jp2Channels Channels = null;
            try
            {
                Channels = new Jp2Channels(fnJP2StreamAccessChannels(this.NativeObject).pInterface);
            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
            return Channels;
        }

        /*****************************************************************************/
        /// <summary>
        /// This function accesses the palette box in the file associated
        /// with this object.
        /// </summary>
        /// <returns>Jp2Palette instance.</returns>
        /*****************************************************************************/
        public Jp2Palette GetPalette()
        {
            // This stays null on failure; the palette wrapper refers to state held by this source.
            Jp2Palette Palette = null;
            try
            {
                Palette = new Jp2Palette(fnJP2StreamAccessPalette(this.NativeObject).pInterface);
            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
            return Palette;
        }
        
        /*****************************************************************************/
        /// <summary>
        /// This function accesses the colour box in the file associated
        /// with this object.
        /// </summary>
        /// <returns>Jp2Colour instance.</returns>
        /*****************************************************************************/
        public Jp2Colour GetColour()
        {
            // This stays null on failure; the colour wrapper refers to state held by this source.
            Jp2Colour Colour = null;
            try
            {
                Colour = new Jp2Colour(fnJP2StreamAccessColour(this.NativeObject).pInterface);
            }
            catch (Exception exception)
            {
                this.CheckException(exception);
            }
            return Colour;
        }        
    }
}
