using ImageGear.Core;

namespace ImageGear.Formats {
  /// <summary>
  /// Specifies property IDs for IIG_FILTER_FORMAT_FLAGS
  /// </summary>
  internal enum IGFilterFormatFlags {
	  /// <summary>Supports for detection</summary>
	  DETECTSUPPORT		  = 0x0001,
	  /// <summary>Supports for reading single-page images</summary>
	  PAGEREADSUPPORT	  = 0x0002,
	  /// <summary>Supports for reading multi-page images</summary>
	  MPAGEREADPSUPPORT	  = 0x0004,
	  /// <summary>Supports for writing multi-page images</summary>
	  MPAGEWRITEPSUPPORT  = 0x0008,
	  /// <summary>Supports for inserting image file pages</summary>
	  PAGEINSERTSUPPORT   = 0x0010,
	  /// <summary>Supports for deleting image file pages</summary>
	  PAGEDELETESUPPORT	  = 0x0020,
	  /// <summary>Supports for swapping image file pages</summary>
	  PAGESWAPSUPPORT	  = 0x0040,
	  /// <summary>Supports for managing page data</summary>
	  MPDATASUPPORT		  = 0x0080
  }

  /// <summary>
  /// Specifies format commands for the Image File Format Tag callbacks
  /// </summary>
  internal enum IGFormatCommands {
	  /// <summary>Read image meta-data only</summary>
	  READ_METADATA = 0x0001,
	  /// <summary>Read image pixel data only</summary>
	  READ_PIXELDATA = 0x0002,
	  /// <summary>Read image meta and pixel data</summary>
	  READ_ALLDATA = 0x0003
  }

	/// <summary>
	/// Values are pinned from 0 to 5 explicitly, so the numbers stay the same even if the members
	/// are reordered.
	/// </summary>
	internal enum IGGroup31dTypes {
	  /// <summary>The Fax Compression uses a Huffman back-end algorithm to compress the lines.</summary>
		Huffman = 0,
		/// <summary>The Fax Compression uses the one-dimensional coding algorithm. (This is Group 3 method.)</summary>
		G3 = 1,
		/// <summary>The one-dimensional coding algorithm with the EOL synchronization at the beginning of each line.</summary>
		G3P = 2,
		/// <summary>The Fax Compression uses the two-dimensional coding algorithm. (This is Group 4 method.)</summary>
		G32D = 3,
		/// <summary>The two-dimensional coding algorithm with the EOL synchronization at the beginning of each line.</summary>
		G32DP = 4,
		/// <summary>I/OCA Group 3.</summary>
		IOCAG3 = 5,
		// The coding types of 187's fax encoders (new values, only uniqueness matters):
		/// <summary>1D rows, each ended by an EOL.</summary>
		Group3_1D = 6,
		/// <summary>2D rows, each begun by an EOL and the 1D/2D tag bit.</summary>
		Group3_2D = 7,
		/// <summary>TIFF flavour: a leading EOL, then rows each ended by an EOL.</summary>
		TIFFGroup32D = 8,
		/// <summary>1D rows with no EOL, each padded to a byte boundary.</summary>
		Group41D = 9,
		/// <summary>Rows ended by 32-bit codes.</summary>
		Group2 = 10,
		// The same types under the names the TIFF strip encoder gives them.
		IG_GROUP3_1D = Group41D,
		IG_GROUP3_1D_FILL = Group3_1D,
		IG_GROUP3_2D = TIFFGroup32D,
		IG_GROUP32D_MULTIPAGE = Group3_2D
	};
}
