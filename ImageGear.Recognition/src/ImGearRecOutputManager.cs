using System;
using System.Text;
using ImageGear.Core;
using ImageGear.Recognition.Callbacks;

namespace ImageGear.Recognition
{
	/// <summary>
	/// Output manager for the recognition module
	/// </summary>
	public sealed class ImGearRecOutputManager
	{
		private readonly ImGearRecognition mParent;
		private ImGearRecCodePageCollection mCodePages = new ImGearRecCodePageCollection();
		private ImGearRecOutputFormatCollection mFormats = new ImGearRecOutputFormatCollection();
        internal static int engineHandle;

        internal ImGearRecOutputManager( ImGearRecognition parent )
        {
            mParent = parent;
        }

        public void WriteDocument( ImGearRecDocument document, string path )
        {
            if ( ( document != null ) && ( document.a != IntPtr.Zero ) )
            {
                try
                {
                    mParent.SetProgressCallback( true );
                    lock ( document )
                    {
                        int retval = NativeRecognition.RecConvert2Doc( ImGearRecOutputManager.engineHandle, document.a, path );
                        RecognitionErrors.ThrowOnError( retval );
                    }
                }
                finally
                {
                    mParent.SetProgressCallback( false );
                }
            }
            
        }

		/// <summary>
		/// Converts Code Page to Unicode
		/// </summary>
		/// <param name="value" type="byte">
		///     <para>
		///         Code Page value to be converted to Unicode.
		///     </para>
		/// </param>
		/// <returns type="char">
		///     <para>
		///         Returns Unicode in char.
		///     </para>
		/// </returns>
		public char ConvertCodePageToUnicode( byte value )
		{
			char result;
			uint length = 1;
            int retval = NativeRecognition.kRecConvertCodePage2Unicode( ImGearRecOutputManager.engineHandle, ref value, ref length, out result );
			RecognitionErrors.ThrowOnError( retval );
			return result;
		}

		/// <summary>
		/// Converts Unicode to Code Page
		/// </summary>
		/// <param name="value" type="char">
		///     <para>
		///         Unicode value to be converted to Code Page.
		///     </para>
		/// </param>
		/// <returns type="byte">
		///     <para>
		///         Returns Code Page in byte.
		///     </para>
		/// </returns>
		public byte ConvertUnicodeToCodePage( char value )
		{
			byte unicodeof;
			uint length = 1;			
            int retval = NativeRecognition.kRecConvertUnicode2CodePage( ImGearRecOutputManager.engineHandle, value, out unicodeof, ref length );
			RecognitionErrors.ThrowOnError( retval );
			return unicodeof;
        }


		// ---------------------------------------------------------------------
		// Public Properties
		// ---------------------------------------------------------------------

		/// <summary>
		/// Output format of ImGearRecOutputManager
		/// </summary>
		public string Format
		{
			get
			{
				StringBuilder format = new StringBuilder( 256 );
                int retval = NativeRecognition.RecGetOutputFormat( ImGearRecOutputManager.engineHandle, format, format.Capacity );
				RecognitionErrors.ThrowOnError( retval );
				return format.ToString();
			}
			set
			{
				if ( ImGearRecOutputFormatCollection.a( value ) )
				{
					ImGearException.ThrowError( ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Unsupported output format", 0 );
					return;
				}
                int retval = NativeRecognition.RecSetOutputFormat( ImGearRecOutputManager.engineHandle, value );
				RecognitionErrors.ThrowOnError( retval );
			}
		}
        
		/// <summary>
		/// Code page name of ImGearRecOutputManager
		/// </summary>
		public string CodePage
		{
			get
			{
				StringBuilder codepage =new StringBuilder( 256 );
                int retval = NativeRecognition.kRecGetCodePage( ImGearRecOutputManager.engineHandle, codepage, codepage.Capacity );
				RecognitionErrors.ThrowOnError( retval );
				return codepage.ToString();
			}
			set
			{
                int retval = NativeRecognition.kRecSetCodePage( ImGearRecOutputManager.engineHandle, value );
				RecognitionErrors.ThrowOnError( retval );
			}
		}

		/// <summary>
		/// Output level of ImGearRecOutputManager
		/// </summary>
		public ImGearRecOutputLevel Level
		{
			get
			{
				ImGearRecOutputLevel level = ImGearRecOutputLevel.AUTO;
                int retval = NativeRecognition.RecGetOutputLevel( ImGearRecOutputManager.engineHandle, out level );
				RecognitionErrors.ThrowOnError( retval );
				return level;
			}
			set
			{
                int retval = NativeRecognition.RecSetOutputLevel( ImGearRecOutputManager.engineHandle, value );
				RecognitionErrors.ThrowOnError( retval );
			}
		}

		/// <summary>
		/// Missing symbol character of ImGearRecOutputManager
		/// </summary>
		public char MissingSymbol
		{
			get
			{
				char symbol;
                int retval = NativeRecognition.kRecGetMissingSymbol( ImGearRecOutputManager.engineHandle, out symbol );
				RecognitionErrors.ThrowOnError( retval );
				return symbol;
			}
			set
			{
                int retval = NativeRecognition.kRecSetMissingSymbol( ImGearRecOutputManager.engineHandle, value );
				RecognitionErrors.ThrowOnError( retval );
			}
		}

		/// <summary>
		/// Rejection symbol character of ImGearRecOutputManager
		/// </summary>
		public char RejectionSymbol
		{
			get
			{
				char symbol;
                int retval = NativeRecognition.kRecGetRejectionSymbol( ImGearRecOutputManager.engineHandle, out symbol );
				RecognitionErrors.ThrowOnError( retval );
				return symbol;
			}
			set
			{
                int retval = NativeRecognition.kRecSetRejectionSymbol( ImGearRecOutputManager.engineHandle, value );
				RecognitionErrors.ThrowOnError( retval );
			}
		}

		/// <summary>
		/// Character that doesn't fit in the working code page in ImGearRecOutputManager
		/// </summary>
		public string OutOfCodePageCharacters
		{
			get
			{
				StringBuilder chars =new StringBuilder( 256 );
                int retval = NativeRecognition.kRecCheckCodePage( ImGearRecOutputManager.engineHandle, chars, chars.Capacity );
				RecognitionErrors.ThrowOnError( retval );
				return chars.ToString();
			}
		}

		/// <summary>
		/// Code pages available in ImGearRecOutputManager
		/// </summary>
		public ImGearRecCodePageCollection CodePages
		{
			get
			{
				return mCodePages; 
			}
		}
		
		/// <summary>
		/// Output formats available in ImGearRecOutputManager
		/// </summary>
		public ImGearRecOutputFormatCollection Formats
		{
			get
			{			
				return mFormats; 
			}
		}

		// ---------------------------------------------------------------------
		// Public Methods
		// ---------------------------------------------------------------------

		/// <summary>
		/// Generates a direct text of a given ImGearRecPage and saves it to
		/// a given file.
		/// </summary>
		/// <param name="page" type="ImGearRecPage">
		///     <para>
		///         Page to be written.
		///     </para>
		/// </param>
		/// <param name="file" type="string">
		///     <para>
		///         Path of file to write.
		///     </para>
		/// </param>
		public void WriteDirectText( ImGearRecPage page, string file )
		{
			// Create an IntPtr array of size 1, and set it to the page image.
			IntPtr[] imagelist = new IntPtr[1];
			imagelist[0] = page.ImageHandle;
			
            int retval = NativeRecognition.kRecConvert2DTXT( ImGearRecOutputManager.engineHandle, imagelist, imagelist.Length, file );
			RecognitionErrors.ThrowOnError( retval );
		}

		/// <summary>
		/// Generates a direct text of a given array of ImGearRecPages and
		/// saves it to a given file.
		/// </summary>
		/// <param name="pages" type="ImGearRecPage[]">
		///     <para>
		///         Array of Pages to be written.
		///     </para>
		/// </param>
		/// <param name="file" type="string">
		///     <para>
		///         Path of file to write.
		///     </para>
		/// </param>
		public void WriteDirectText(ImGearRecPage[] pages, string file)
		{
			// Create an array of pages containing the selected pages.
			IntPtr[] list = new IntPtr[pages.Length];
			for ( int a = 0; a < pages.Length; a++ )
			{
				list[a] = pages[a].ImageHandle;
			}
			
            int retval = NativeRecognition.kRecConvert2DTXT( ImGearRecOutputManager.engineHandle, list, list.Length, file );
			RecognitionErrors.ThrowOnError( retval );
		}

		/// <summary>
		/// Direct text format of ImGearRecOutputManager
		/// </summary>
		public ImGearRecDirectTextFormat DirectTextFormat
		{
			get
			{
				ImGearRecDirectTextFormat format;
                int retval = NativeRecognition.kRecGetDTXTFormat( ImGearRecOutputManager.engineHandle, out format );
				RecognitionErrors.ThrowOnError( retval );
				return format;
			}
			set
			{
                int retval = NativeRecognition.kRecSetDTXTFormat( ImGearRecOutputManager.engineHandle, value );
				RecognitionErrors.ThrowOnError( retval );
			}
		}
	}
}
