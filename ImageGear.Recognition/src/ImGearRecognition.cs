/*
 * Starts and stops the recognition engine and moves ImageGear raster pages into it as engine
 * images. Construction checks the recognition license, writes an embedded license resource to a
 * temp file, hands it to the engine and initializes the plus or the plain engine depending on
 * whether formatted output is licensed; only then are the settings objects created and the modules
 * loaded. Dispose quits the same engine variant. Engine operations bracket their work with
 * SetProgressCallback(true) and (false), and in between engine progress is relayed to the Progress
 * event, where a handler can set Abort.
 */
using System;
using System.IO;
using System.Reflection;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ImageGear.Core;
using ImageGear.Processing;
using ImageGear.Recognition.Callbacks;

namespace ImageGear.Recognition
{
	/// <summary>
	/// <b>ImGearRecognition</b> is the main class of the ImageGear for .NET Recognition module.
	/// </summary>
	public sealed class ImGearRecognition : IDisposable
	{
		// ---------------------------------------------------------------------
		// Fields
		// ---------------------------------------------------------------------
		private bool mDisposed = false;
		/// <summary>
		/// Set only when engine init returned zero; Dispose calls quit only while this is true, and
		/// clears it afterwards.
		/// </summary>
		private bool mIsInitialized = false;
		/// <summary>
		/// Keeps the delegate passed to native code referenced while it is registered, so the
		/// garbage collector cannot reclaim a callback the engine still holds.
		/// </summary>
		private ProgressCallback mProgressMonitor = null;
		private ImGearRecModuleCollection mModules = null;
		private ImGearRecOutputManager mOutputManager = null;
		private ImGearRecPreprocessingSettings mPreprocessingSettings = null;
		private ImGearRecRecognitionSettings mRecognitionSettings = null;
		/// <summary>
		/// Static loaders shared by every instance; Initialize asks each to load its library from
		/// the resource directory.
		/// </summary>
		private static App.Metadata.LibraryLoader kernelApiFix = new App.Metadata.LibraryLoader("kernelapi.dll", "16.4.10157.906");
		private static App.Metadata.LibraryLoader recApiPlusFix = new App.Metadata.LibraryLoader("RecAPIPlus.dll", "16.4.10157.906");
		/// <summary>
		/// Backing delegate for the Progress event, invoked from OnProgress.
		/// </summary>
		private ImGearRecProgressEventHandler mProgress = null;


		// ---------------------------------------------------------------------
		// Constructors and Destructor
		// ---------------------------------------------------------------------

		/// <summary>
		/// Initializes a new instance of ImGearRecognition using the
		/// kernelapi.dll.
		/// </summary>
		public ImGearRecognition()
		{
			
			// The empty path is passed on unchanged to the library loaders in Initialize.
			this.Initialize( "" );
		}

		/// <summary>
		/// Initializes a new instance of ImGearRecognition using the
		/// kernelapi.dll.
		/// </summary>
		/// <param name="resourcePath" type="string">
		///     <para>
		///         Resource directory which contains OemOcrApi.ini file.
		///     </para>
		/// </param>
		public ImGearRecognition( string resourcePath )
		{
			
			Initialize( resourcePath );
		}

        private void Initialize( string resourcePath )
        {
            int ret = 0;
            // Checked before the temp file is created or the engine is touched.
            RecognitionLicensing.RequireRecognitionLicense();
            RecognitionErrors.LogMessage("Initializing recognition engine");
            // GetTempFileName creates an empty file; the finally block deletes it whether the
            // copy, license load or init succeeds or throws.
            string licenseFile = Path.GetTempFileName();
            Assembly assembly = Assembly.GetExecutingAssembly();
            try
            {
                using ( Stream licenseStream = assembly.GetManifestResourceStream("ImageGear.Recognition.LICENSE-PLACEHOLDER.OCL") )
                {
                    // Without the embedded resource, neither the license call nor an init call is
                    // made in this block.
                    if ( licenseStream != null )
                    {
                        using ( FileStream output = new FileStream(licenseFile, FileMode.Create) )
                        {
                            int count;
                            byte[] buffer = new byte[1024];
                            // Copies in 1024-byte chunks until Read returns 0; a 2500-byte
                            // resource is written as 1024, 1024 and 452 bytes.
                            while ( ( count = licenseStream.Read(buffer, 0, 1024) ) != 0 )
                            {
                                output.Write(buffer, 0, count);
                            }
                        }
                        RecognitionErrors.LogMessage("Loading license file " + licenseFile);
                        // The file is handed over while it still exists, before the finally block
                        // removes it.
                        ret = NativeRecognition.kRecSetLicense(licenseFile, "");
                        RecognitionErrors.ThrowOnError(ret);
                        // The same feature test picks the extra library loader below and the quit
                        // call in Dispose, so init, loading and shutdown stay on one engine
                        // variant.
                        if ( IsFeatureLicensed( ImGearRecLicenseFeature.FormattedOutput ) )
                            ret = NativeRecognition.RecInitPlus("Example Vendor", "ImageGear");
                        else
                            ret = NativeRecognition.kRecInit("Example Vendor", "ImageGear");
                    }
                }
            }
            finally
            {
                File.Delete(licenseFile);
            }
            // Only a zero return marks the engine as running; any other code is raised on the next
            // line with the flag still false, so Dispose will not call quit.
            if ( ret == 0 )
                mIsInitialized = true;
            RecognitionErrors.ThrowOnError(ret);

            // Library loading runs only once init has returned without error.
            kernelApiFix.LoadFromDirectory( resourcePath );
            if ( IsFeatureLicensed( ImGearRecLicenseFeature.FormattedOutput ) )
            {
                recApiPlusFix.LoadFromDirectory(resourcePath);
            }
            // The helper objects exist only after the engine is up, and LoadModules queries the
            // engine, so it comes last.
            mModules = new ImGearRecModuleCollection();
            mOutputManager = new ImGearRecOutputManager(this);
            mPreprocessingSettings =new ImGearRecPreprocessingSettings();
            mRecognitionSettings =new ImGearRecRecognitionSettings();
            mModules.LoadModules();
            RecognitionErrors.LogMessage("Initialization complete");
        }

		/// <summary>
		/// Finalizer for the ImGearRecognition class.
		/// </summary>
		~ImGearRecognition()
		{
			// disposing is only logged in Dispose(bool), so the finalizer performs the same engine
			// shutdown as an explicit Dispose.
			this.Dispose( false );
		}
		

		/// <summary>
		/// Releases the resources used by ImGearRecognition.
		/// </summary>
		public void Dispose()
		{
			this.Dispose( true );

			// This object is cleaned up by its Dispose() method.
			// Therefore, you should call GC.SuppressFinalize() to
			// take this object off the finalization queue and prevent
			// finalization code for this object from executing a second time.
			GC.SuppressFinalize( this );
		}

		// ---------------------------------------------------------------------
		// Protected Methods
		// ---------------------------------------------------------------------

		/// <summary>
		/// Releases the resources used by the ImGearRecognition class.
		/// </summary>
		/// <param name="disposing" type="bool">
		///     <para>
		///         If true, disposes all owned objects.
		///     </para>
		/// </param>
		void Dispose( bool disposing )
		{
			RecognitionErrors.LogMessage( String.Format( "Entering ImGearRecognition.Dispose(), Disposing = {0}", disposing.ToString() ) );
			// Later calls skip the shutdown and only log and set mDisposed again.
			if ( !mDisposed )
			{
				if ( mIsInitialized )
				{
					RecognitionErrors.LogMessage( "Closing recognition engine" );
					// Disable the progress callback (just in case)
					SetProgressCallback(false);
					// Close the libraries
					int ret=0;
					// The feature test is repeated rather than stored, and must pick the same quit
					// call as the init chosen in Initialize.
					if ( IsFeatureLicensed( ImGearRecLicenseFeature.FormattedOutput ) )
					 ret = NativeRecognition.RecQuitPlus();
					else
						ret = NativeRecognition.kRecQuit();

					if ( ret != 0 ) ImGearException.ThrowError( ImGearErrorCodes.REC_ENGINE_FAILURE, "Engine closing error" );
					// Cleared after quit so no further quit is attempted by a later call.
					mIsInitialized = false;
				}
			}
			mDisposed = true;
		}

		/// <summary>
		/// Streams a run-length DIB into the engine row by row as a 1-bit palette image: the header
		/// starts the write, each row is sent in order from 0 to Height - 1, and stopping the write
		/// yields the engine image handle.
		/// </summary>
		private void Import32BitPacked(ImGearRasterPage page, out IntPtr image)
		{
			IMG_INFO imgInfo = new IMG_INFO();
            
			imgInfo.Size.cx = (uint)page.DIB.Width;
			imgInfo.Size.cy = (uint)page.DIB.Height;
            imgInfo.DPI.cx = (uint)page.DIB.GetHorizontalDpi();
            imgInfo.DPI.cy = (uint)page.DIB.GetVerticalDpi();
			imgInfo.BytesPerLine = 0;
			imgInfo.BitsPerPixel = 1;
			imgInfo.IsPalette = -1; //TRUE

			int ret = NativeRecognition.kRecStartWriteImg( ImGearRecOutputManager.engineHandle, ref imgInfo );
            RecognitionErrors.ThrowOnError(ret);

			// Bytes per packed 1-bit row, rounded up: a width of 10 gives (10 + 7) / 8 = 2 bytes.
			int numBytes = ( ( page.DIB.Width + 7 )/8 );
			byte[] imagerow = new byte[numBytes];
            // One unmanaged buffer is reused for every row and freed in the finally block even
            // when a write fails.
            IntPtr unmanagedData = Marshal.AllocCoTaskMem(numBytes);

			// When palette entry 0 is white, rows are sent unchanged; otherwise every byte is
			// inverted, so a row byte 0x0F becomes 0xF0.
			bool bWhiteIsZero = false;
			// valid hocr file colors are black: 0, {0, 0, 0} and white: 255, {255, 255, 255}
			if (page.DIB.Palette != null && page.DIB.Palette.Length>0 && page.DIB.Palette[0].Red == 255 &&
				page.DIB.Palette[0].Green == 255  &&  page.DIB.Palette[0].Blue == 255)
			{
				bWhiteIsZero = true;
			}
			try
			{
				for ( int i = 0; i < page.DIB.Height; i++ )
				{
					int[] rasterContent = (int[])(object)page.DIB.GetRaster( i ).Content;
                    App.Metadata.PixelStorage.UnpackRow(rasterContent, imagerow, 0, page.DIB.Width);					
					// data appears to be an inverse of what hocr wants
					if (!bWhiteIsZero)
					{
						for (int k=0; k<numBytes; ++k)
							imagerow[k] = (byte)(imagerow[k] ^= byte.MaxValue);
					}
					// kRecWriteImg receives only the buffer pointer, so each row must be copied in
					// before the call.
					Marshal.Copy( imagerow, 0, unmanagedData, imagerow.Length );
					ret = NativeRecognition.kRecWriteImg( ImGearRecOutputManager.engineHandle, unmanagedData );
					RecognitionErrors.ThrowOnError(ret);
				}
				// close the image
				ret = NativeRecognition.kRecStopWriteImg( ImGearRecOutputManager.engineHandle, out image );
				RecognitionErrors.ThrowOnError(ret);
			}
			finally
			{
				// free the memory
				Marshal.FreeCoTaskMem(unmanagedData);
			}
		}

		/// <summary>
		/// Loads the pixels of the Bitmap returned for the page into the engine in a single call,
		/// declaring them as top-down, DWORD-padded BGR rows; only 24, 8, 4 and 1 bit-per-pixel
		/// formats are accepted.
		/// </summary>
		private void GdipImport(ImGearRasterPage page, out IntPtr image)
		{
			ImGearRectangle imageBounds = page.DIB.GetBounds();

            Bitmap bitmap = Callbacks.ImageConverter.a( page.DIB, (ImGearDisplayChannels)null, page.ColorProfile, page.DisplayLUT, imageBounds, imageBounds, imageBounds, ImGearInterpolationOptions.GetDefault(default(ImGearInterpolations)), default(IGResampleModes), new ImageGear.Core.ImGearRGBQuad(0, 0, 0), 42, 42);
			
			// Lock the bits of the bitmap.
			 Rectangle rect = new Rectangle(0,0, bitmap.Width, bitmap.Height);
			// Bits stay locked until the finally block, so Scan0 stays valid for the whole
			// kRecLoadImgM call.
			System.Drawing.Imaging.BitmapData bmpData = 
				bitmap.LockBits(rect, ImageLockMode.ReadOnly,	bitmap.PixelFormat);
			
			try
			{
				IMG_INFO imgInfo = new IMG_INFO();
				int bpp = 0;
				// The GDI+ pixel format sets the engine bit depth and palette flag: -1 marks a
				// palette image and 0 a direct-colour one.
				switch ( bmpData.PixelFormat )
				{
					case PixelFormat.Format24bppRgb:
						bpp = 24;
						imgInfo.IsPalette = 0;
						break;
					case PixelFormat.Format8bppIndexed:
						bpp = 8;
						imgInfo.IsPalette = -1;
						break;
					case PixelFormat.Format4bppIndexed:
						bpp = 4;
						imgInfo.IsPalette = -1;
						break;
					case PixelFormat.Format1bppIndexed:
						bpp = 1;
						imgInfo.IsPalette = -1;
						break;
					default:
						ImGearException.ThrowError( ImGearErrorCodes.INVALID_BITCOUNT_FOR_FORMAT, "Unsupported pixel format: " + bmpData.PixelFormat );
						break;
				}

				imgInfo.Size.cx = (uint)bmpData.Width;
				imgInfo.Size.cy = (uint)bmpData.Height;
                imgInfo.DPI.cx = (uint)page.DIB.GetHorizontalDpi();
                imgInfo.DPI.cy = (uint)page.DIB.GetVerticalDpi();
				// GDI+ strides are padded to four bytes, matching the DWORD padding declared
				// below; a 24-bit row 10 pixels wide has a stride of 32, not 30.
				imgInfo.BytesPerLine = (uint)bmpData.Stride;
				imgInfo.BitsPerPixel = (ushort) bpp;
				// Must come before kRecLoadImgM so the engine reads the buffer with this line
				// order, padding and colour order.
				int ret = NativeRecognition.kRecSetImgFormat( ImGearRecOutputManager.engineHandle, IMG_LINEORDER.TOP_DOWN, IMG_PADDING.PAD_DWORDBOUNDARY, IMG_RGBORDER.COLOR_BGR );
                RecognitionErrors.ThrowOnError(ret);
				ret = NativeRecognition.kRecLoadImgM( ImGearRecOutputManager.engineHandle, bmpData.Scan0, ref imgInfo, out image );
				RecognitionErrors.ThrowOnError(ret);

				// Set the palette, if any
				if ( bpp == 8 )
				{
                    // An 8-bit page in an RGB colour space passes no palette; otherwise the
                    // bitmap's first 256 entries are flattened into R, G, B triples.
                    if (page.DIB.ColorSpace.Color == ImGearColorSpaceIDs.RGB)
                    {
                        ret = NativeRecognition.kRecSetImgPalette(image, IntPtr.Zero);
                        RecognitionErrors.ThrowOnError(ret);
                    }
                    else
                    {
                        // 768 bytes, where entry n fills pal[3n], pal[3n+1] and pal[3n+2], so
                        // entry 2 lands at indices 6, 7 and 8.
                        byte[] pal = new byte[256 * 3];
                        for (int i = 0; i < pal.Length; i += 3)
                        {
                            pal[i] = bitmap.Palette.Entries[i / 3].R;
                            pal[i + 1] = bitmap.Palette.Entries[i / 3].G;
                            pal[i + 2] = bitmap.Palette.Entries[i / 3].B;
                        }
                        ret = NativeRecognition.kRecSetImgPalette(image, pal);
                        RecognitionErrors.ThrowOnError(ret);
                    }
				}
			}
			finally
			{
              // Unlocked before disposing; both run even if the load or palette step fails.
              bitmap.UnlockBits(bmpData);
              bitmap.Dispose();
			}
		}


        /// <summary>
        /// With true, a fresh delegate to OnProgress is stored and registered; with false, the
        /// registration is cleared only if a delegate is held, so repeated false calls do nothing.
        /// </summary>
        internal void SetProgressCallback(bool set)
        {
            int result;
            if (set)
            {
                mProgressMonitor = new ProgressCallback(this.OnProgress);
                result = NativeRecognition.kRecSetCBProgMon(ImGearRecOutputManager.engineHandle, mProgressMonitor, IntPtr.Zero);
                RecognitionErrors.ThrowOnError(result);
                return;
            }
            if (mProgressMonitor != null)
            {
                result = NativeRecognition.kRecSetCBProgMon(ImGearRecOutputManager.engineHandle, (ProgressCallback)null, IntPtr.Zero);
                // The reference is dropped before the result is checked, so it is released even
                // when the engine reports an error.
                mProgressMonitor = null;
                RecognitionErrors.ThrowOnError(result);
            }
        }

		// ---------------------------------------------------------------------
		// Internal Methods
		// ---------------------------------------------------------------------

		private int OnProgress( ref PROGRESSMONITOR data, IntPtr privateDataPtr )
		{
			ImGearRecProcess process = ImGearRecProcess.UNKNOWN;
			try
			{
				process = (ImGearRecProcess)data.ProcessId;
			}
			catch
			{
			}
			ImGearRecProgressEventArgs eventArgs = new ImGearRecProgressEventArgs( process, data.Percent );
			if ( mProgress != null )
				mProgress( this, eventArgs );
			// Returns 0 to let the engine continue and 1 when a handler set Abort; with no
			// handlers attached the result is 0.
			if ( !eventArgs.Abort )
				return 0;
			return 1;
		}

		// ---------------------------------------------------------------------
		// Public Methods
		// ---------------------------------------------------------------------

		/// <summary>
		/// Imports an ImageGear page into the recognition engine.
		/// </summary>
		/// <param name="page" type="ImGearRasterPage">
		///     <para>
		///         Image page.
		///     </para>
		/// </param>
		public ImGearRecPage ImportPage( ImGearRasterPage page )
		{
			// Zero DPI in either direction is rejected before anything reaches the engine, since
			// both values go into the image header.
			if (page.DIB.GetHorizontalDpi()==0 || page.DIB.GetVerticalDpi()==0)
				ImGearException.ThrowError( ImGearErrorCodes.REC_ZERO_RESOLUTION );

            RecognitionErrors.LogMessage("Importing image into recognition engine");
			IntPtr image;
			// import the page - different logic if in 1bpp or not
            if (page.DIB is App.Metadata.RunLengthDib)
            {
                // Run-length DIBs take the row-streaming path; every other DIB goes through GDI+.
                Import32BitPacked( page, out image );
            }
            else
            {
                GdipImport( page, out image );
            }
            RecognitionErrors.LogMessage("Image import complete");
			// The page keeps a reference to this instance along with the engine image handle.
			return ( new ImGearRecPage( this, image) );
		}

		/// <summary>
		/// Tests if one or more features are licensed in the loaded
		/// recognition API.
		/// </summary>
		/// <param name="feature" type="ImGearRecLicenseFeature">
		///     <para>
		///         Feature to be tested for license.
		///     </para>
		/// </param>
		/// <returns type="boolean">
		///     <para>
		///         Returns whether the tested feature is licensed.
		///     </para>
		/// </returns>
		public bool IsFeatureLicensed(ImGearRecLicenseFeature feature)
		{
			// Answered by the shared licensing helper, so the result does not depend on whether
			// this instance finished init.
			return RecognitionLicensing.IsRecognitionFeatureLicensed(feature);
		}

		public void LoadSettings(string path)
		{
            // Acts on the engine through the shared static handle, not on state held by this
            // object.
            int result = NativeRecognition.RecLoadSettings(ImGearRecOutputManager.engineHandle, path);
			RecognitionErrors.ThrowOnError( result );
		}

		public void SaveSettings(string path)
		{
            int result = NativeRecognition.RecSaveSettings(ImGearRecOutputManager.engineHandle, path);
			RecognitionErrors.ThrowOnError( result );
		}

		/// <summary>
		/// Sets recognition settings to factory defaults.
		/// </summary>
		public void ResetToDefaultSettings()
		{
            int retval = NativeRecognition.kRecSetDefaults(ImGearRecOutputManager.engineHandle);
			RecognitionErrors.ThrowOnError( retval );
		}
        
		
		/// <summary>
		/// Recognition modules collection
		/// </summary>
		public ImGearRecModuleCollection Modules
		{
			get
			{
				return mModules;
			}
		}
		
		/// <summary>
		/// Output manager
		/// </summary>
		public ImGearRecOutputManager OutputManager
		{
			get
			{
				return mOutputManager;
			}
		}

		/// <summary>
		/// Preprocessing settings
		/// </summary>
		public ImGearRecPreprocessingSettings Preprocessing
		{
			get
			{
				return mPreprocessingSettings;
			}
		}

		/// <summary>
		/// Recognition settings
		/// </summary>
		public ImGearRecRecognitionSettings Recognition
		{
			get
			{
				return mRecognitionSettings;
			}
		}

		/// <summary>
		/// Occurs when a recognition process has completed some percentage.
		/// </summary>
        public event ImGearRecProgressEventHandler Progress
        {
            // Synchronized accessors lock on this instance, so concurrent add and remove calls do
            // not lose handlers; OnProgress reads the field without taking that lock.
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                mProgress += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                mProgress -= value;
            }
        }
	}
}
