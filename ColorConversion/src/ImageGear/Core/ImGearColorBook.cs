using System;
using System.IO;
using App.Metadata;

namespace ImageGear.Core
{
	/// <summary>
	/// <para>The ImGearColorBook class is used to query information about the colors and color spaces within a color book.</para>
	/// </summary>
	public sealed class ImGearColorBook:IImGearColorBook, System.Collections.IEnumerable
	{
		private ImGearSpotColorVendorID	_vendorId;
		private string					_fileName;
		private string					_title;
		private string					_prefix;
		private string					_postfix;
		private string					_description;
		private int						_numberOfColors;
		private int						_colorsPerPage;
		private int						_keyColorPage;
		private ImGearColorSpaceIDs		_colorType;
		private ImGearColorBookColor[]	_colors = new ImGearColorBookColor[0];

        /// <summary>
		/// <para>The number associated with a particular vendor that represents the vendor-specific color definition.</para>
		/// </summary>
		public ImGearSpotColorVendorID VendorID
		{
			get { return _vendorId; }
		}

		/// <summary>
		/// <para>Returns the filename of the color book.</para>
		/// </summary>
		public string FileName
		{
			get { return _fileName; }
		}
		
		/// <summary>
		/// <para>The title for the color book.</para>
		/// </summary>
		public string Title
		{
			get { return _title; }
		}

		/// <summary>
		/// <para>Each spot color has a prefix. This property returns the color name prefix for this color book.</para>
		/// </summary>
		public string Prefix		
		{
			get { return _prefix; }
		}

		/// <summary>
		/// <para>Each spot color has a postfix. This property returns the color name postfix for  this color book.</para>
		/// </summary>
		public string Postfix		
		{
			get { return _postfix; }
		}

		/// <summary>
		/// <para>A description for this color book.</para>
		/// </summary>
		public string Description
		{
			get { return _description; }
		}

		/// <summary>
		/// <para>Total number of colors in this color book.</para>
		/// </summary>
		public int NumberOfColors
		{
			get { return _numberOfColors; }
		}

		/// <summary>
		/// <para>An integer value that represents the total number of colors available to display on  a page. It returns 0 if there are no colors available.</para>
		/// </summary>
		public int ColorsPerPage
		{
			get { return _colorsPerPage; }
		}

		/// <summary>
		/// <para>This is an integer value that represents the page number that contains a sample of black color. If all the pages of the color book contain the sample black color then it returns the page number that contains high values of intensity. This is generally the last page. It returns 0 if there are no colors available.</para>
		/// </summary>
		public int KeyColorPage
		{
			get { return _keyColorPage; }
		}

		/// <summary>
		/// <para>This property returns the color type of the colors in the color book.</para>
		/// </summary>
		public ImGearColorSpaceIDs ColorType
		{
			get { return _colorType; }
		}

		/// <summary>
		/// <para>An array of the ImGearColorBookColor objects that represents all the colors in the color book. If there are no colors available in the color book then it returns an array containing 0 objects.</para>
		/// </summary>
		public ImGearColorBookColor[] Colors
		{
			get { return _colors; }
		}

		// Constructors
		/// <summary>
		/// <para>Constructor to parse the color book file contents.</para>
		/// </summary>
		public ImGearColorBook(FileStream content)
		{
			// The file is read big-endian with UTF-16 strings; every field below is read in file
			// order, so reordering any read shifts all later fields.
			Utf16Stream fStream = new Utf16Stream(content, IGByteOrder.BIG_ENDIAN, false);

			// first 4 bytes is the code word string "8BCB"
			byte[] bytes = fStream.ReadBytes(4);
			// A wrong signature leaves the object with default fields and an empty Colors array
			// rather than throwing; callers that add it to the registry get a book with default
			// VendorID.
			if ( (bytes[0] != (byte)56) ||
				 (bytes[1] != (byte)66) ||
				 (bytes[2] != (byte)67) ||
				 (bytes[3] != (byte)66) )
			{
				return;
			}

			// next is the version number, it should be 1 for now
			short versionNumber = fStream.ReadInt16();
			// Only version 1 is accepted; any other version returns early with the same partially
			// empty state as a bad signature.
			if (versionNumber != 1)
			{
				return;
			}

			// The file name is recorded only after the header checks pass, so a rejected file
			// leaves FileName null.
			this._fileName = content.Name;

			// next is the vendor number
			this._vendorId = (ImGearSpotColorVendorID)fStream.ReadInt16();

			// next is the color book title
			this._title = ParseData( fStream.ReadUtf16String() );

			// next is the color name prefix
			this._prefix = ParseData( fStream.ReadUtf16String() );

			// next is the color name postfix
			this._postfix = ParseData( fStream.ReadUtf16String() );

			// next is the description
			this._description = ParseData( fStream.ReadUtf16String() );

			// next comes a few integers
			this._numberOfColors = (int)(UInt16)fStream.ReadInt16();	// total number of colors

			// Counts are read as signed 16-bit and reinterpreted as unsigned, so values
			// 32768..65535 stay positive instead of going negative.
			this._colorsPerPage = (int)(UInt16)fStream.ReadInt16();		// number of colors per page

			this._keyColorPage = (int)(UInt16)fStream.ReadInt16();		// key color page (i.e. black)

			// Three channels is the default for RGB, HSB, LAB and unknown codes; only CMYK
			// switches to four.
			int numChan = 3;
			// what type of pixels are these
			switch ( fStream.ReadInt16() )
			{
			
				case 0:		// rgb
					this._colorType = ImGearColorSpaceIDs.RGB;
					break;

				// HSB and unrecognised codes leave the color type at its default value, while the
				// channel data is still read as three bytes.
				case 1:		// hsb
					break;

				case 2:		// cmyk
					this._colorType = ImGearColorSpaceIDs.CMYK;
					numChan = 4;
					break;

				case 7:		// lab
					this._colorType = ImGearColorSpaceIDs.LAB;
					break;
			}

			// One pixel object is reused for every color, so each color gets its values at the
			// moment it is constructed; later colors overwrite the same pixel.
			ImGearPixel pixel = new ImGearPixel( (byte)numChan, (byte)8 );
			// finally come the actual colors themselves
			this._colors = new ImGearColorBookColor[_numberOfColors];			
			for ( int i = 0; i < _numberOfColors; i++ )
			{
				string name = fStream.ReadUtf16String();

				// The color ID is a 6-byte big-endian key; for example bytes 00 00 00 00 01 02
				// give 0x0102 = 258.
				bytes = fStream.ReadBytes( 6 );
				long id = 0;
				for ( byte j = 0; j < 6; j++ )
				{
					id |= (((long)bytes[j]) << ((5 - j) * 8));
				}

				for ( int j = 0; j < numChan; j++ )
				{
					// The flip applies only to CMYK, so a stored 0x00 becomes 0xFF and a stored
					// 0xFF becomes 0x00.
					if ( this._colorType == ImGearColorSpaceIDs.CMYK )
					{
						// CMYK in color book files are stored 0=most:FF=least so flip the color component
						pixel[j] = (byte)(0xFF - fStream.ReadByte());
					}
					else
					{
						pixel[j] = fStream.ReadByte();
					}
				}

				this._colors[i] = new ImGearColorBookColor( name, id, pixel, _colorType );
			}			
		}

		/// <summary>
		/// <para>Constructor to create new empty color book.</para>
		/// </summary>
		static public ImGearColorBook Create(ImGearSpotColorVendorID vendorId, string title, 
			ImGearColorSpaceIDs colorType)
		{
			// Zero colors and empty strings are passed through, and the called constructor
			// registers the book, so creating a second book with the same vendor throws.
			return new ImGearColorBook(vendorId, String.Empty, title, String.Empty, String.Empty, String.Empty,
				0, 0, colorType);
		}

		/// <summary>
		/// <para>Constructor to create new empty color book and add it to the global list of color books.</para>
		/// </summary>
		public ImGearColorBook(ImGearSpotColorVendorID vendorId, string fileName, string title, string prefix,
			string postfix, string description, int numberOfColors, int colorsPerPage,
			ImGearColorSpaceIDs colorType)
		{
			this._vendorId			= vendorId;
			this._fileName			= fileName;
			this._title				= title;
			this._prefix			= prefix;
			this._postfix			= postfix;
			this._description		= description;
			this._numberOfColors	= numberOfColors;
			this._colorsPerPage		= colorsPerPage;
			// The field is assigned from itself, so a book built here always keeps KeyColorPage at
			// 0.
			this._keyColorPage		= _keyColorPage;
			this._colorType			= colorType;
			this._colors			= new ImGearColorBookColor[0];

			// Registration happens inside the constructor; a vendor ID already in the registry
			// makes Add return -1 and this throws.
			if (ImGearColorBooks.Add(this) == -1)
			{
				ImGearException.ThrowError(ImGearErrorCodes.CANT_CREATE_COLORBOOK);
			}
		}

		/// <summary>
		/// <para>Method to append certain color to color book.</para>
		/// </summary>
		public void Add(ImGearColorBookColor color)
		{
			// Only colors in the book's own color space are accepted; any other space throws
			// instead of being silently converted.
			if (color.ColorSpace.Value == _colorType)
			{
				// The array grows by one element per call, so adding n colors copies the array n
				// times.
				_colors = (ImGearColorBookColor[])ArrayResizer.Resize(_colors, _colors.Length + 1);
				_colors[_colors.Length - 1] = color;
			}
			else
			{
				ImGearException.ThrowError(ImGearErrorCodes.CANT_ADD_COLOR_TO_COLORBOOK);
			}
		}

		private string ParseData( string data )
		{
			string temp;
			int pos = data.LastIndexOf("=");
			temp = data.Remove(0, pos + 1 );
			temp = temp.Replace("^R",((Char)174).ToString());
			temp = temp.Replace("^C",((Char)169).ToString());
			return temp;
		}

		/// <summary>
		/// <para>Returns a color based on its ID.</para>
		/// </summary>
		public ImGearColorBookColor Get(long id)
		{
			// Linear search returning the first match; duplicate IDs after the first are never
			// returned, and an unknown ID gives null.
			foreach (ImGearColorBookColor color in this._colors)
				if (color.ID == id)
					return color;
			return null;
		}

		/// <summary>
		/// <para>IEnumerable implementation for using foreach construct on ImGearColorBook instance.</para>
		/// </summary>
		public System.Collections.IEnumerator GetEnumerator()
		{
			return _colors.GetEnumerator();                        
		}
	}
}
