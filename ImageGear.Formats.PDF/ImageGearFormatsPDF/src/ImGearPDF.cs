using System;
using System.Collections;
using System.Text;
using System.Threading;
using ImageGear.Core;
using ImageGear.Formats;
using A;
using App.Metadata;
using FileStorage;

namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// The ImGearPDF static class.
	/// </summary>
	public sealed partial class ImGearPDF
	{
		#region Private fields

		static string	sResourcePath = "";
		static readonly string sEncPDFFormat = YBD.B(3805);
		static readonly string sPExtKitFormat = YBD.B(3832);
		static ArrayList alInitializedThreads = new ArrayList();
		/// <summary>
		/// Only one engine is shared by all threads and it is reference counted; the mutex guards
		/// creating and releasing it.
		/// </summary>
		static PostScriptEngine pdfInitializationEng = null;					// keeps only the pdfDll Engine reference
		static Mutex initializationMutex = new Mutex ();		// Mutex for thread safety

		/// <summary>
		/// Fixed default PostScript page values, exposed read-only through the properties below.
		/// </summary>
		private static short mPsDefaultPageWidth		= 72;
		private static short mPsDefaultPageHeight		= 96;
		private static short mPsDefaultLineWidth		= 24;
		private static short mPsDefaultResolution		= 300;
		private static short mPsDefaultPixelDepth		= 8;

		internal static short		PsDefaultPageWidth
		{
			get{return mPsDefaultPageWidth;}
		}
		internal static short		PsDefaultPageHeight
		{
			get{return mPsDefaultPageHeight;} 
		}
		internal static short		PsDefaultLineWidth
		{
			get{return mPsDefaultLineWidth;} 
		}
		internal static short		PsDefaultResolution
		{
			get{return mPsDefaultResolution;} 
		}
		internal static short		PsDefaultPixelDepth
		{
			get{return mPsDefaultPixelDepth;} 
		}
 
		#endregion

		/// <summary>
		/// Gets a host encoding.
		/// </summary>
		public int HostEncoding
		{
			get
			{
				return PdfDocument.CurrentEncoding;
			}
		}

		#region Internal methods

		internal static void ResetEncoding()
		{
			PdfEngine.SetDefaultEncoding();
		}

		internal static void ResetLanguage()
		{
			PdfEngine.SetDefaultLanguage();
		}

		internal static void ResetCountry()
		{
			PdfEngine.SetDefaultCountry();
		}

        internal static void ResetPSDocInfo()
		{
			PostScriptEngine.ResetDefaultInfo();
		}

        // Identify the type of stream.  This support is needed when we have multiple streams in the file, but
        //  cannot rely on the content of the extension to tell us reliably.
        internal static ImGearMetadataFormats GetFileFormat( EndianStream f )
		{
			long			fileOffsetBase;
			byte[]			buffer = null;
			ASCIIEncoding	encoding = new ASCIIEncoding();
			string			testString;

			ImGearMetadataFormats nFileFormat = ImGearMetadataFormats.UNKNOWN;

			// ensure the offset returns to where it was when we started.
			fileOffsetBase = f.Position;

			try
			{
				// set the buffer pos to 0
				f.Position = 0;

				if ( f.CheckLength( f.Position + 4 ) )
				{
					uint	header;

					// check for binary EPS header
					header = (uint)f.ReadInt32();
					// Binary EPS header; the read is undone when it does not match.
					if ( header == 0xc6d3d0c5 )
					{
						nFileFormat = ImGearMetadataFormats.ImGearPS;
						return nFileFormat;
					}
					else
					{
						f.Seek( -4, IGSeekOrigin.CURRENT );
					}
				}

				if ( f.CheckLength( f.Position + 5 ) )
				{
					// check for PDF
					buffer = f.ReadBytes( 5 );
					testString = encoding.GetString( buffer );
					if ( testString == YBD.B(3517) )
					{
						nFileFormat = ImGearMetadataFormats.ImGearPDF;
						return nFileFormat;
					}
					else
					{
						f.Seek( -5, IGSeekOrigin.CURRENT );
					}
				}

				if ( f.CheckLength( f.Position + 15 ) )
				{
					// check for PDF
					buffer = f.ReadBytes( 15 );
					testString = encoding.GetString( buffer );
					if ( testString == YBD.B(3528) )
					{
						nFileFormat = ImGearMetadataFormats.ImGearPDF;
						return nFileFormat;
					}
					else
					{
#pragma warning disable 0168 // variable declared but not used.
						long dummy = f.Seek( -15, IGSeekOrigin.CURRENT );
#pragma warning restore 0168
					}
				}

				if ( f.CheckLength( f.Position + 2 ) )
				{
					// check for PS
					buffer = f.ReadBytes( 2 );
					testString = encoding.GetString( buffer );
					if ( testString == YBD.B(3559) )
					{
						nFileFormat = ImGearMetadataFormats.ImGearPS;
						return nFileFormat;
					}
					else
					{
#pragma warning disable 0168 // variable declared but not used.
						long dummy = f.Seek( -2, IGSeekOrigin.CURRENT );
#pragma warning restore 0168
					}
				}

				// This uses the total length, not Has; the PS match holds only if _HasEnd does not
				// find the terminating marker.
				if ( f.Length >= 9 )
				{
					// check for PS
					buffer = f.ReadBytes( 9 );
					testString = encoding.GetString( buffer );
					if ( testString == YBD.B(3564) )
					{
						if ( !_HasEnd( f ) )
						{
							nFileFormat = ImGearMetadataFormats.ImGearPS;
							return nFileFormat;
						}
					}
#pragma warning disable 0168 // variable declared but not used.
					long dummy = f.Seek( -9, IGSeekOrigin.CURRENT );
#pragma warning restore 0168
				}

				// search the PDF header in the first bytes of the stream
				if ( f.CheckLength( f.Position + 512 ) )
				{
					buffer = f.ReadBytes( 512 );
					// The loop stops before the last five positions, so a header that starts
					// exactly there is not found.
					for ( int i = 0; i < buffer.Length - YBD.B(3517).Length; i++ )
					{
						if ( buffer[i] == YBD.B(3517)[ 0 ] &&
							buffer[i+1] == YBD.B(3517)[1] &&
							buffer[i+2] == YBD.B(3517)[2] &&
							buffer[i+3] == YBD.B(3517)[3] &&
							buffer[i+4] == YBD.B(3517)[4] )
						{
							nFileFormat = ImGearMetadataFormats.ImGearPDF;
							return nFileFormat;
						}
					}

#pragma warning disable 0168 // variable declared but not used.
					long dest = f.Seek( -512, IGSeekOrigin.CURRENT );
#pragma warning restore 0168
				}
			}
			catch(ImGearException)
			{
				// Format isn't recognized
			}
			catch(Exception)
			{
				// unexpected error
			}
			finally
			{
#pragma warning disable 0168 // variable declared but not used.
				long dest = f.Seek( fileOffsetBase, IGSeekOrigin.BEGIN );
#pragma warning restore 0168
			}
			
			// format not recognized
			return nFileFormat;
		}

		/// <summary>
		/// Looks at most at the first 4096 bytes from the start of the file, and restores the
		/// offset afterwards. It returns true only when both markers are found, in order, and the
		/// third is absent.
		/// </summary>
		internal static bool		_HasEnd( EndianStream f )
		{
			long offset = f.Position;
			f.Position = 0;
			long size = Math.Min( 4096, f.Length );
			byte[] buffer = new byte[size];
			f.Read( buffer, 0, (int) size );

			ASCIIEncoding encoding = new ASCIIEncoding();
			string	pageOfStream = encoding.GetString( buffer );
			// Strips the separator string so that matching does not depend on how lines end.
			pageOfStream = pageOfStream.Replace( YBD.B(68), "" );

			int		i = -1;
			bool	isEPS = false;

			i = pageOfStream.IndexOf( YBD.B(3583), 0);
			if ( i >= 0 )
			{
				i = pageOfStream.IndexOf( YBD.B(3602), i);
				if ( i >= 0 )
				{
					i++;
					if ( pageOfStream.IndexOf( YBD.B(3605) ) >= 0 )
						isEPS = false;
					else
						isEPS = true;
				}
			}

			f.Position = offset;
			return isEPS;
		}

		// Checks whether the page can be written to PDF with the given compression
		internal static bool		WritePDFToFile( ImGearPage inPage, ImGearCompressions conversion, ImGearSaveOptions options )
		{
			bool success = false;
			try
			{
				// An existing PDF page can only be written as is, without compression.
				if (inPage is ImGearPDFPage)
				{
					if (conversion != ImGearCompressions.NONE)
					{
						success = false;
					}
					else
					{
						success = true;
					}

				}
				else if (inPage is ImGearVectorPage)
				{
					success = false;
				}
				else if (inPage != null)
				{
					// The allowed compressions depend on bit depth. JPEG is allowed only for 8-bit
					// grey and for 24 or 32 bits, CCITT only for 1 bit, and JBIG2 only when its
					// filter is installed. Any other depth is refused.
					switch(inPage.DIB.BitDepth)
					{
						case 1:
							switch(conversion)
							{
								case ImGearCompressions.DEFLATE:
								case ImGearCompressions.JPEG2K:
								case ImGearCompressions.LZW:
								case ImGearCompressions.CCITT_G3:
								case ImGearCompressions.CCITT_G32D:
								case ImGearCompressions.CCITT_G4:
								case ImGearCompressions.RLE:
									success = true;
									break;
								case ImGearCompressions.JBIG2:
									if (ImGearFileFormats.Filters.Contains(ImGearFormats.JBIG2))
										success = true;
									break;
								default:
									break;
							}
							break;
						case 2:
						case 3:
						case 4:
						case 5:
						case 6:
						case 7:
							switch(conversion)
							{
								case ImGearCompressions.DEFLATE:
								case ImGearCompressions.JPEG2K:
								case ImGearCompressions.LZW:
								case ImGearCompressions.RLE:
									success = true;
									break;
								case ImGearCompressions.JBIG2:
									if (ImGearFileFormats.Filters.Contains(ImGearFormats.JBIG2))
										success = true;
									break;
								default:
									break;
							}
							break;
						case 8:
							if (global::App.Metadata.PaletteHelper.IsGrayscaleAscending(inPage.DIB.Palette))
							{
								switch(conversion)
								{
									case ImGearCompressions.DEFLATE:
									case ImGearCompressions.JPEG2K:
									case ImGearCompressions.LZW:
									case ImGearCompressions.JPEG:
									case ImGearCompressions.RLE:
										success = true;
										break;
									case ImGearCompressions.JBIG2:
										if (ImGearFileFormats.Filters.Contains(ImGearFormats.JBIG2))
											success = true;
										break;
									default:
										break;
								}
							}
							else
							{
								switch(conversion)
								{
									case ImGearCompressions.DEFLATE:
									case ImGearCompressions.LZW:
									case ImGearCompressions.JPEG2K:
									case ImGearCompressions.RLE:
										success = true;
										break;
									case ImGearCompressions.JBIG2:
										if (ImGearFileFormats.Filters.Contains(ImGearFormats.JBIG2))
											success = true;
										break;
									default:
										break;
								}
							}
							break;
						case 24:
						case 32:
							switch(conversion)
							{
								case ImGearCompressions.DEFLATE:
								case ImGearCompressions.JPEG2K:
								case ImGearCompressions.LZW:
								case ImGearCompressions.JPEG:
									success = true;
									break;
								case ImGearCompressions.JBIG2:
									if (ImGearFileFormats.Filters.Contains(ImGearFormats.JBIG2))
										success = true;
									break;
								default:
									break;
							}
							break;
						default:
							break;
					}
				}
            }
			catch (Exception)
			{
				success = false;
			}

			return success;
		}
		
		internal static EndianStream			GetPDFImage(EndianStream file, int page, int thumbSize, string resolution, bool isThumb)
		{
			// Needs the engine created in Initialize when the PS filter is present.
			if(pdfInitializationEng == null)
			{
				ImGearException.ThrowError(ImGearErrorCodes.CANT_LOAD_LIBRARY, YBD.B(3626));
			}
			return pdfInitializationEng.GetPDFImage( file, page, thumbSize, resolution, isThumb );
		}

		internal static string		GetPDFImage( string filepath, int page, int thumbSize, string resolution, bool isThumb )
		{
			if(pdfInitializationEng == null)
			{
				ImGearException.ThrowError(ImGearErrorCodes.CANT_LOAD_LIBRARY, YBD.B(3626));
			}
			return pdfInitializationEng.GetPDFImage( filepath, page, thumbSize, resolution, isThumb );
		}

		/// <summary>
		/// Returns the PdfEngine class instance for the given thread identifier.
		/// </summary>
		/// <param name="id">A managed thread identifier which is got by Thread.ManagedThreadId property.</param>
		/// <returns>The PdfEngine class instance if the thread is initialized
		/// by calling of ImGearPDF.Initialize(), else null.</returns>
		internal static PdfEngine		GetPDFInitialization(int id)
		{
			// Only the thread's own entry is returned; threads that never called Initialize get
			// null.
			foreach ( PdfEngine cf in alInitializedThreads )
			{
				if ( cf.ThreadID == id )
				{
					return cf;
				}
			}
			return null;
		}

		#endregion

		#region Public methods

		/// <summary>
		/// Creates a PDF format object.
		/// </summary>
		/// <returns>
		/// CreatePDFFormat method returns an IImGearFormat interface that 
		/// provides an access to all methods and properties related 
		/// to a PDF format.
		/// </returns>
		/// <remarks>
		/// The PDF format plug-in adds support for opening and saving 
		/// PDF files.
		/// </remarks>
		public static IImGearFormat CreatePDFFormat()
		{
			return CreatePDFFormat("");
		}

		/// <summary>
		/// Creates a PDF format object.
		/// </summary>
		/// <param name="libraryPath">
		/// String that specifies the path to look for the libraries.
		/// </param>
		/// <returns>
		/// CreatePDFFormat method returns an IImGearFormat interface that 
		/// provides an access to all methods and properties related 
		/// to a PDF format.
		/// </returns>
		/// <SeeAlso cref="ImGearFormats.CreatePDFFormat()"/>
		public static IImGearFormat CreatePDFFormat(string libraryPath)
		{
			// The license is checked before the engine libraries are loaded.
			ImGearLicense.ApplyFeatureLimit(ImGearLicenseFeature.PDF, 10);

			if(!ImGearLicense.IsLicensed())
			{
				ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, YBD.B(3689));
			}

			ImGearPDFObject.disp.Load( libraryPath );

			return ImGearInitialization.CreatePDFFormatHook();
		}

		/// <summary>
		/// Creates PS format object.
		/// </summary>
		/// <returns>
		/// CreatePSFormat method returns an IImGearFormat interface that 
		/// provides an access to all methods and properties related 
		/// to a PS format.
		/// </returns>
		/// <remarks>
		/// The PS format plug-in adds support for opening and saving 
		/// PostScript (PS) files.
		/// </remarks>
		public static IImGearFormat CreatePSFormat()
		{
			return CreatePSFormat("");
		}

		/// <summary>
		/// Creates a PS format object.
		/// </summary>
		/// <param name="libraryPath">
		/// String that specifies the path to look for the libraries.
		/// </param>
		/// <returns>
		/// CreatePSFormat method returns an IImGearFormat interface that 
		/// provides an access to all methods and properties related 
		/// to a PS format.
		/// </returns>
		/// <SeeAlso cref="ImGearFormats.CreatePSFormat()"/>
		public static IImGearFormat CreatePSFormat(string libraryPath)
		{
			ImGearLicense.ApplyFeatureLimit(ImGearLicenseFeature.PDF, 10);

			if(!ImGearLicense.IsLicensed())
			{
				ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, YBD.B(3689));
			}

			ImGearPDFObject.disp.Load( libraryPath );

			return ImGearInitialization.CreatePSFormatHook();
		}


		/// <summary>
		///	Initializes the PDF Resources needed for PDF plug-in thread.
		///	</summary>
		/// <remarks>
		/// It calls the Initialize() function with the directory of the executing
		/// assembly as the resource path.
		/// </remarks>
		public static void Initialize()
		{
			Initialize( "" );
		}

		/// <summary>
		///	Initializes the PDF Resources needed for PDF plug-in thread.
		///	</summary>
		/// <param name="resourcePath">
		///	A String that specifies the path to Resources folder needed by PDF plug-in.
		///	</param>
		/// <remarks>
		/// If resourcePath is empty, the directory of the executing assembly is used.
		///
		/// This function should be called inside every thread body that uses PDF plug-in functionality
		/// and disposed (by calling Terminate()) when the PDF functionality is no more needed.
		///	</remarks>
		public static void Initialize( string resourcePath )
		{
			lock ( alInitializedThreads )
			{
				// An empty path means the folder of this assembly. It is worked out once and then
				// kept for later calls; a path given here replaces it.
				if ( resourcePath == "" )
				{
					if ( sResourcePath == "" )
					{
						sResourcePath = System.Reflection.Assembly.GetExecutingAssembly().Location;

						int i = sResourcePath.LastIndexOf( YBD.B(281) );
						sResourcePath = sResourcePath.Remove( i+1, sResourcePath.Length - i - 1);
					}
				}
				else
					sResourcePath = resourcePath;

				// Makes sure the path ends with the separator before file names are appended to
				// it.
				if ( ! sResourcePath.EndsWith( YBD.B(281) ) )
					sResourcePath += YBD.B(281);

				int id = Thread.CurrentThread.ManagedThreadId;
				if ( ImGearFileFormats.Filters.Contains(ImGearFormats.PDF) )
				{
					// Each thread has one entry with a reference count, so nested Initialize calls
					// must each be matched by a Terminate.
					PdfEngine pdfi = GetPDFInitialization(id);
					if ( pdfi == null )
					{
						// initialize the thread data only if the format is installed
						alInitializedThreads.Add( new PdfEngine( id,
							sResourcePath + sEncPDFFormat) );
					}
					else
					{
						// increase thread reference counter
						pdfi.InitializePdf();
					}
				}

				// initialize the PS engine
				if ( ImGearFileFormats.Filters.Contains(ImGearFormats.PS) )
				{
					// PS needs this thread's PDF entry, so PS alone without the PDF filter throws.
					PdfEngine pspdfi = GetPDFInitialization(id);
					if (pspdfi == null)
					{
						ImGearException.ThrowError(ImGearErrorCodes.CANT_LOAD_LIBRARY,
							YBD.B(3730));
					}

					// Check if dll still exist
					if (! PostScriptEngine.CheckPDFEXKitExists(sResourcePath + sPExtKitFormat) )
					{
						// warning if dll is unavailable
						if ( ImGearWarning.AddWarning != null )
						{
							ImGearWarning.Warning(ImGearErrorCodes.CANT_LOAD_LIBRARY, YBD.B(3626));
						}
					}
					else
					{
						// The engine is shared by all threads; the first caller creates it and
						// later callers add a reference.
						initializationMutex.WaitOne();
						try
						{
							if ( pdfInitializationEng == null )
							{
								pdfInitializationEng = new PostScriptEngine(
								 sResourcePath + sPExtKitFormat );
							}
							else
							{
								// increase thread reference counter
								pdfInitializationEng.Initialize();
							}
						}
						finally
						{
							initializationMutex.ReleaseMutex();
						}

					}
				}
			}
		}
		
		/// <summary>
		///	Terminates the PDF Engine for PDF plug-in thread.
		///	</summary>
		/// <remarks>
		/// This function releases the references taken by Initialize() for the current thread
		/// and frees the PDF engine resources when they are no more referenced.
		/// </remarks>
		public static void Terminate()
		{
			lock ( alInitializedThreads )
			{
				int id = Thread.CurrentThread.ManagedThreadId;

				// release the PS engine
				try
				{
					initializationMutex.WaitOne();
					// Every Terminate releases one engine reference, even on a thread whose
					// Initialize took none, so calls must stay balanced.
					if ( pdfInitializationEng != null )
					{
						pdfInitializationEng.Terminate();
						if ( pdfInitializationEng.RefCount == 0 )
						{
							pdfInitializationEng.Dispose();
							pdfInitializationEng = null;
						}
					}
				}
				finally
				{
					initializationMutex.ReleaseMutex();
				}

				// release the thread's PDF resources
				PdfEngine pdfi = GetPDFInitialization(id);
				// The thread entry is disposed and removed only when its count reaches zero.
				if ( pdfi != null )
				{
					pdfi.TerminatePdf();
					if ( pdfi.RefCount == 0 )
					{
						pdfi.Dispose();
						alInitializedThreads.Remove( pdfi );
					}
				}
			}
		}

		/// <summary>
		/// Gets the current text, stroke and fill setting in the PDF engine.
		/// </summary>
		/// <returns>
		/// ImGearPDEGraphicState containing the current graphic state.
		/// </returns>
		public static ImGearPDEGraphicState GetDefaultGraphicState()
		{
			return GraphicStateDefaults.GetDefaultGraphicState();
		}

		#endregion

		#region Convert Functions

		/// <summary>
		///	Converts a <b>short</b> to <b>fixed</b>.
		///	</summary>
		///	<param name="value"> A <b>short</b> to be converted to <b>fixed</b>.</param>
		/// <returns>
		/// The converted <b>Int32</b> value.
		/// </returns>
		public static int			ShortToFixed( System.Int16 value )
		{
			// Fixed is 16.16, e.g. 3 becomes 196608 (0x30000).
			return value << 16;
		}

		/// <summary>
		///	Converts a <b>fixed</b> to <b>short</b>, rounding it to the nearest 16-bit value.
		///	</summary>
		///	<param name="value"> A <b>fixed</b> to be converted to <b>short</b>.</param>
		/// <returns>
		/// The converted <b>Int16</b> value.
		/// </returns>
		public static short			FixedRoundToShort( int value )
		{
			// Adds a half before shifting, e.g. 0x18000 (1.5) gives 2. The arithmetic shift takes
			// negatives toward minus infinity, and the cast truncates results outside 16 bits.
			return (short) ( ( value + 32768 ) >> 16 );
		}

		/// <summary>
		///	Converts a <b>fixed</b> to <b>short</b>.
		///	</summary>
		///	<param name="value"> A <b>fixed</b> to be converted to <b>short</b>.</param>
		/// <returns>
		/// The converted <b>Int16</b> value.
		/// </returns>
		public static short			FixedTruncToShort( int value )
		{
			return (short)( value >> 16 );
		}

		/// <summary>
		///	Converts a <b>int</b> to <b>fixed</b>.
		///	</summary>
		///	<param name="value"> A <b>int</b> to be converted to <b>fixed</b>.</param>
		/// <returns>
		/// The converted <b>Int32</b> value.
		/// </returns>
		public static int			IntToFixed (int value)
		{
			int re =0;
			// Values outside ±32767 are clamped to the Int32 limits instead of overflowing, e.g.
			// 40000 gives 0x7FFFFFFF.
			if(value<-32767)
				re = unchecked((int)0X80000000);
			else if(value>32767)
				re = 0X7FFFFFFF;
			else
				re = value << 16;

			return re;
		}
	
		/// <summary>
		///	Converts a <b>fixed</b> to <b>int</b>, rounding it to the nearest 16-bit value.
		///	</summary>
		///	<param name="value"> A <b>fixed</b> to be converted to <b>int</b>.</param>
		/// <returns>
		/// The converted <b>Int32</b> value.
		/// </returns>
		public static int			FixedRoundToInt (int value)
		{
			int re =0;
			// Rounds half up, e.g. 0x28000 (2.5) gives 3; a value near Int32.MaxValue overflows
			// when the half is added.
			re = ( value + 32768 ) >> 16;
			return re;
		}

		/// <summary>
		///	Converts a <b>fixed</b> to <b>int</b>.
		///	</summary>
		///	<param name="value"> A <b>fixed</b> to be converted to <b>int</b>.</param>
		/// <returns>
		/// The converted <b>Int32</b> value.
		/// </returns>
		public static int			FixedTruncToInt (int value)
		{
			int re =0;
			// The shift floors, so -1.5 (-98304) gives -2, not -1.
			re = value >> 16;
			return re;
		}

		/// <summary>
		///	Converts a <b>fixed</b> to <b>double</b>.
		///	</summary>
		///	<param name="value"> A <b>fixed</b> to be converted to <b>double</b>.</param>
		/// <returns>
		/// The converted <b>Double</b> value.
		/// </returns>
		public static double		FixedToDouble(int value)
		{
			double re =0;
			re = value / 65536.0;
			return re;
		}

		/// <summary>
		///	Converts a <b>double</b> to <b>fixed</b>.
		///	</summary>
		///	<param name="value"> A <b>double</b> to be converted to <b>fixed</b>.</param>
		/// <returns>
		/// The converted <b>Int32</b> value.
		/// </returns>
		public static int			DoubleToFixed(double value)
		{
			int re =0;
			// Adding 0.5 before the cast rounds positive values to the nearest step, but moves
			// negative values toward zero, e.g. -1.0 gives -65535. Out-of-range results are
			// undefined in an unchecked cast.
			re = (int)( value * 65536.0 + 0.5 );
			return re;
		}

		internal static ushort BoolToUShort( bool b ) { return ( b ) ? (ushort)1 : (ushort)0; }

		#endregion
	}

    /// <summary>
    /// Enumerator over the pages of an ImGearPDFDocumentPageArray.
    ///	</summary>
    internal sealed class ImGearPDFDocumentPageArrayEnum : IEnumerator
	{
		private ImGearPDFDocumentPageArray ImGearPages;
		private int position = -1;

		internal					ImGearPDFDocumentPageArrayEnum
			(ImGearPDFDocumentPageArray ImGearPages)
		{
			this.ImGearPages = ImGearPages;
		}

		public Object Current
		{
			get
			{ 
				return ImGearPages[position];
			}
		}

		public bool MoveNext()
		{
			// Count is read on each call, so pages added during enumeration are also visited.
			if (position < ImGearPages.Count - 1)
			{
				position++;
				return(true);
			}
			else
			{
				return(false);
			}
		}

		public void Reset()
		{
			position = -1; 
		}
	}
}
