using IGFormatOptions = Codecs.FormatOptions;
using ByteStream = App.Metadata.EndianStream;
using BaseFmt = Codecs.ImageFormatBase;
#pragma warning disable 1591

using System;
using System.Runtime.InteropServices;
using System.Security;
using System.Security.Permissions;
using System.IO;

using App.VectorInterop;
using Dwf;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Vector;

namespace U3D
{
	///<summary>
	/// This class is used to load and save U3D format files.
	///</summary>
	[System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1501:AvoidExcessiveInheritance", Justification = "Reviewed. Suppression is OK here.")]
	[PermissionSet(SecurityAction.Assert, Name = "FullTrust")]
	internal partial class U3DFormat : BaseFmt
	{
		internal static readonly object lockObject = new object();

		// Texture data collected from the native library
		private byte[] textureBuffer;
		private uint texturePosition;

		// Callbacks kept alive while registered with the native library
		private U3DNative.SetBufSizeCallback setBufSizeHandler;
		private U3DNative.AddTexDataCallback addTexDataHandler;
		private U3DNative.ParseTexCallback parseTexHandler;
		private U3DNative.EncodeTexCallback encodeTexHandler;

		public override IGFormatOptions GetOptions()
		{
		    return new U3DOptions();
		}

		public U3DFormat()
		{
			p();
			r();
			setBufSizeHandler = new U3DNative.SetBufSizeCallback(ResetBuffer);
			addTexDataHandler = new U3DNative.AddTexDataCallback(AddTextureByte);
			parseTexHandler = new U3DNative.ParseTexCallback(ParseTexture);
			encodeTexHandler = new U3DNative.EncodeTexCallback(EncodeTexture);
			lock (lockObject)
			{
				InitializeHandlers();
			}
		}

		internal void InitializeHandlers()
		{
			try
			{
				U3DNative.RegisterSetBufSizeProc(setBufSizeHandler);
				U3DNative.RegisterAddTexDataProc(addTexDataHandler);
				U3DNative.RegisterParseTexProc(parseTexHandler);
				U3DNative.RegisterEncodeTexProc(encodeTexHandler);
			}
			catch (Exception)
			{
			}
		}

        /// <summary>
        /// Test whether image can be loaded in the passed stream using this class. The positions of the passed stream is reset to 0 after this method is executed.
        /// If the image can be loaded, this method returns the result of the check; otherwise, it returns false and writes an ImGearWarning exception.
        /// </summary>
        /// <param name="IOStream">Input data stream. </param>
        /// <returns>1 if load is possible. If not, returns 0 and generates a warning exception.</returns>
        public override bool CanBeDetected(ByteStream IOStream)
		{
			try
			{
				lock (lockObject)
				{
					return Detect(IOStream);
				}
			}
			catch (System.IO.EndOfStreamException)
			{
				throw;
			}
			catch (System.Exception e)
			{
				ImGearWarning.Warning(ImGearErrorCodes.CANT_DETECT_FORMAT, e.Message);
				return false;
			}
		}
        private bool Detect(ByteStream IOStream)
        {
            byte[] header = new byte[256];
            IOStream.Read(header, 0, 256);
            bool isU3D = U3DNative.Detect(IntPtr.Zero, header, 256u) != 0 ? true : false;
            IOStream.Seek(0, IGSeekOrigin.BEGIN);
            return isU3D;
        }
        #region Load methods

        /// <summary>
        /// Get the number of pages in the image file.
        /// </summary>
        /// <param name="IOStream">Input or output stream.</param>
        /// <param name="FrmtOptions">File format options.</param>
        /// <returns>The total number of document pages.</returns>
        public override int GetPageCount(ByteStream IOStream, IGFormatOptions FrmtOptions) { return 1; }


        /// <summary>
        /// Read the thumbnail from the image file and return it as a raster image page.
        /// </summary>
        /// <param name="IOStream">Input or output stream.</param>
        /// <param name="PageNum">Which image page to retrieve the thumbnail from (0-based).</param>
        /// <param name="options">Input parameters of the thumbnail to read.</param>
        /// <param name="FrmtOptions">File format options.</param>
        /// <returns>A new raster image page with the thumbnail information.</returns>
        public override ImGearRasterPage ReadThumbnail(ByteStream IOStream, int PageNum, IGFormatCommands options, IGFormatOptions FrmtOptions)
        {
            return null; // not supported
        }


        /// <summary>
        /// Reads a page from the input stream and returns the page.
        /// </summary>
        /// <param name="IOStream">Input or output stream.</param>
        /// <param name="PageNum">Which image page to load.</param>
        /// <param name="Options">Parameters of the page to read.</param>
        /// <param name="FrmtOptions">File format options.</param>
        /// <returns>A new vector image page.</returns>
        public override ImGearPage ReadPage(ByteStream IOStream, int PageNum, IGFormatCommands Options, IGFormatOptions FrmtOptions)
        {
            try
            {
                lock (lockObject)
                {
                    return _ReadPage(IOStream, PageNum, Options, FrmtOptions);
                }
            }
            catch (ImGearException e)
            {
                throw e;
            }
            catch (Exception e)
            {
                ImGearWarning.Warning(ImGearErrorCodes.INTERNAL_FAILURE, e.Message);
                return null;
            }
        }
        #endregion
        #region Save methods

        /// <summary>
        /// Save an image page to the output stream.
        /// <para>Note that you can only save vector images in U3D files.</para>
        /// <para></para>
        /// <para><see href="MULTI_THREAD.html#ImageGear_AppDomains_Threads">Multi-Threaded Programming with
        /// ImageGear</see></para>
        /// </summary>
        /// <param name="Page">Image page to write.</param>
        /// <param name="IOStream">Input or output stream.</param>
        /// <param name="PageNum">Which image page the method saves the template to (0-based). This parameter is not used in this method.</param>
        /// <param name="Compression">Output file compression. This parameter is not used in this method.</param>
        /// <param name="SaveMode">File save mode.</param>
        /// <param name="SaveOptions">File save options.</param>
        /// <param name="FrmtOptions">File format options.</param>
        public override void WriteStdPage(ImGearPage Page, ByteStream IOStream, int PageNum, ImGearCompressions Compression,
                ImGearSavingModes SaveMode, ImGearSaveOptions SaveOptions, IGFormatOptions FrmtOptions)
        {
            try
            {
                lock (lockObject)
                {
                    this._WriteStdPage(Page, IOStream, PageNum, Compression, SaveMode, SaveOptions, FrmtOptions);
                }
            }
            catch (ImGearException e) // can be thrown by _WriteStdPage function
            {
                throw e;
            }
            catch (Exception e)
            {
                ImGearWarning.Warning(ImGearErrorCodes.INTERNAL_FAILURE, e.Message);
            }
        }


        #endregion
        #region Document methods
        ///<summary>This method loads document.</summary>
        /// <returns>The <see cref="ImageGear.Core.ImGearDocument">ImGearDocument</see> loaded.</returns>
        public override ImGearDocument ReadDocument(ByteStream IOStream,
            int StartPageNumber, int PageCount, IGFormatCommands Options, IGFormatOptions FrmtOptions)
        {
            ImGearDocument doc = new ImGearDocument();
            doc.Pages.Add(ReadPage(IOStream, 0, Options, FrmtOptions));
            return doc;
        }


        ///<summary>This method saves document.</summary>
        public override void WriteDocument(ImGearDocument Doc, ByteStream IOStream,
            int StartPageFile, ImGearCompressions Compression,
            ImGearSavingModes SaveMode, ImGearSaveOptions SaveOptions, IGFormatOptions FrmtOptions)
        {
            if (Doc.Pages.Count <= StartPageFile)
                return;  // nothing to save
            WriteStdPage(Doc.Pages[StartPageFile], IOStream, 1, Compression, SaveMode,
                    SaveOptions, FrmtOptions);
        }

        #endregion


        /// <summary>
        /// Test whether an image page can be saved to a file stream as a standard image page.
        /// </summary>
        /// <param name="Page">Image page to test.</param>
        /// <param name="CompressionCanWrite">Specifies the output file compression, if any.</param>
        /// <param name="saveOptions">File save options. This parameter is not used in this method.</param>
        /// <returns>If save is possible, this method returns 1; otherwise, it returns 0.</returns>
        public override bool CanWrite(ImGearPage Page, ImGearCompressions CompressionCanWrite, ImGearSaveOptions saveOptions)
        {
            return true;
        }
        

        #region Internal and private methods

        private void _WriteStdPage(ImGearPage page, ByteStream IOStream, int PageNum, ImGearCompressions Compression,
            ImGearSavingModes SaveMode, ImGearSaveOptions SaveOptions, IGFormatOptions FrmtOptions)
        {
            if (page is ImGearVectPage)
            {
                ImGearVectPage vp = (ImGearVectPage)page;
                IntPtr drwng = vp.VectorData.NativeHandle;
                if (drwng != IntPtr.Zero)
                {
                    U3DOptions u3doptions = (U3DOptions)FrmtOptions;
                    byte[] memory_buffer = null;
                    IntPtr DataBuffer = IntPtr.Zero;
                    int dwFileSize = 0;
                    
                    // Get buffer
                    U3DNative.WriteMemory(drwng, u3doptions.Flags, ref DataBuffer, ref dwFileSize);

                    // Copy buffer
                    memory_buffer = new byte[dwFileSize];
                    U3DNative.BufCopyTo(DataBuffer, memory_buffer, dwFileSize);

                    // Release native buffer
                    U3DNative.BufDestroy(DataBuffer);

                    IOStream.Write(memory_buffer, 0, memory_buffer.Length);

                    return; // It's over
                }
            }
            else
                ImGearException.ThrowError(ImGearErrorCodes.CANT_SAVE_FORMAT, "Raster image can't be saved as U3D file");
        }

        private ImGearPage _ReadPage(ByteStream IOStream, int PageNum, IGFormatCommands Options, IGFormatOptions FrmtOptions)
        {
            int i;

            ImGearVectPage vpage = null;

            int ret;

            // Dib to fill
            IGVectDIBINFO di;

            di = new IGVectDIBINFO();

            // Format options
            U3DOptions frmtU3Doptions = (U3DOptions)FrmtOptions;

            di.DrawingHandle = IntPtr.Zero; // no drawing handle yet
            di.lpBuffer = IntPtr.Zero; // no surface bits yet

            // Read bytes from stream
            byte[] inputFileBuffer = new byte[IOStream.BaseIO.Length];
            IOStream.BaseIO.Read(inputFileBuffer, 0, inputFileBuffer.Length);

            ret = U3DNative.ReadMemory(inputFileBuffer, inputFileBuffer.Length,
                    frmtU3Doptions.Flags, frmtU3Doptions.Quality, frmtU3Doptions.Scale, ref di);

            // get error info;
            if (ret != 0)
            {
                int error_code2 = 0;
                byte[] message = new byte[1024];

                // returns the last error of the native library
                U3DNative.GetError(U3DNative.GetErrorCount() - 1, ref error_code2, message, message.Length);
                ImGearException.ThrowError(ImGearErrorCodes.INTERNAL_FAILURE, NativeHelper.BytesToString(message));
            }


            // Create page and fill it with data if it has been created
            // successfully
            if (di.DrawingHandle != IntPtr.Zero)
            {
                int[] channelDepths = new int[3];
                // All channels are 8 bits-per-pixel (BPP).
                for (i = 0; i < channelDepths.Length; i++)
                {
                    channelDepths[i] = 8;
                }

                vpage = new ImGearVectPage(di.Width, di.Height, new ImGearColorSpace((ImGearColorSpaceIDs)di.ColorSpaceID), channelDepths);
                vpage.vectorData.NativeHandle = di.DrawingHandle;
            }
            return vpage;
        }

        #region Miscellaneous methods
        // Smallest power of two not less than i
        static private uint NextPowerOfTwo(uint i)
        {
            uint x = 1;
            uint j;

            for (j = 0; j < 31; j++)
            {
                if (x >= i) break;
                x <<= 1;
            }
            return x;
        }

        public void ResetBuffer(uint size)
        {
            textureBuffer = new byte[size];
            texturePosition = 0;
        }

        private void AddTextureByte(byte value)
        {
            textureBuffer[texturePosition++] = value;
        }

        // Decodes the texture image collected from the native library into RGBA pixels, the reverse
        // of EncodeTexture
        private uint ParseTexture([MarshalAs(UnmanagedType.LPArray)] ref byte[] decoded)
        {
            MemoryStream stream = new MemoryStream(textureBuffer, 0, (int)texturePosition);
            ImGearRasterPage page = (ImGearRasterPage)ImGearFileFormats.LoadPage(stream, 0);
            ImageGear.Processing.ImGearRasterProcessing.ConvertColorSpace(page, new ImGearColorSpace(ImGearColorSpaceIDs.RGBA));
            int width = page.DIB.Width;
            decoded = new byte[4 * width * page.DIB.Height];
            int target = 0;
            for (int row = 0; row < page.DIB.Height; row++)
            {
                ImGearArrayRef raster = page.DIB.GetRaster(row);
                Array.Copy((byte[])raster.Content, raster.Offset, decoded, target, 4 * width);
                target += 4 * width;
            }
            return (uint)decoded.Length;
        }

        // Encodes the collected RGBA texture data into an image file
        private uint EncodeTexture(uint width, uint height, uint format, [MarshalAs(UnmanagedType.LPArray)] ref byte[] encoded)
        {
            int[] channelDepths = new int[] { 8, 8, 8, 8 };
            ImGearPage page = new ImGearRasterPage((int)width, (int)height, new ImGearColorSpace(ImGearColorSpaceIDs.RGBA), channelDepths, true);
            int source = 0;
            for (int row = 0; row < height; row++)
            {
                ImGearArrayRef raster = page.DIB.GetRaster(row);
                byte[] content = (byte[])raster.Content;
                int offset = raster.Offset;
                for (int col = 0; col < 4 * width; col++)
                {
                    content[offset++] = textureBuffer[source++];
                }
            }

            ImGearSavingFormats saveFormat = ImGearSavingFormats.PNG;
            if (format == 21)
                saveFormat = ImGearSavingFormats.JPG;
            else if (format == 40)
                saveFormat = ImGearSavingFormats.TIF_LZW;

            MemoryStream stream = new MemoryStream();
            ImGearFileFormats.SavePage(page, stream, 0, ImGearSavingModes.OVERWRITE, saveFormat);
            uint size = (uint)stream.Length;
            encoded = new byte[size];
            stream.Seek(0, SeekOrigin.Begin);
            stream.Read(encoded, 0, (int)size);
            return size;
        }

        #endregion
        #endregion 

        private class U3DOptions : IGFormatOptions
        {
            internal int Flags;
            internal int Quality;
            internal float Scale;

            public U3DOptions()
            {
            }
        }

    }	//	End of class U3DFormat
}	//	End of namespace
#pragma warning restore 1591
