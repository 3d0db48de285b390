namespace ImageGear.Formats.PDF
{
	using global::ImageGear.Core;
	using global::ImageGear.Formats;
	using System;
	using System.Runtime.InteropServices;

	/// <summary>
	/// Layout must match the native filter spec structure; the padding field keeps the size in step
	/// with the native side.
	/// </summary>
	internal struct IGPDEFilterSpec
	{
		public IntPtr DecodeParams;
		public IntPtr EncodeParams;
		public int Name;
		private short m_Padding;
	}
	/// <summary>
	/// Order gives DEFAULT the value 0 through REPLACE the value 4, and the native side expects
	/// these integers, so members must not be reordered.
	/// </summary>
	internal enum IGNativeSaveModes : int
	{
		DEFAULT,
		OVERWRITE,
		APPEND,
		INSERT,
		REPLACE
	}
	/// <summary>
	/// Implicit values 0 to 8 follow this order; reordering changes the numbers reported for each
	/// object type.
	/// </summary>
	public enum ImGearPDFBasicType
	{
		/// <summary>
		/// null
		/// </summary>
		NULL,
		/// <summary>
		/// Integer
		/// </summary>
		INTEGER,
		/// <summary>
		/// Fixed
		/// </summary>
		FIXED,
		/// <summary>
		/// Boolean
		/// </summary>
		BOOLEAN,
		/// <summary>
		/// Name
		/// </summary>
		NAME,
		/// <summary>
		/// String
		/// </summary>
		STRING,
		/// <summary>
		/// Dictionary
		/// </summary>
		DICTIONARY,
		/// <summary>
		/// Array
		/// </summary>
		ARRAY,
		/// <summary>
		/// Stream
		/// </summary>
		STREAM
	}
	public enum ImGearPDFDestinationType
	{ /// <summary>
	  /// invalid
	  /// </summary>
		INVALID,
		/// <summary>
		/// explicit
		/// </summary>
		EXPLICIT,
		/// <summary>
		/// named
		/// </summary>
		NAMED	}
	/// <summary>
	/// Values are 16.16 fixed point, where 65536 stands for 1. For example, TENTH is 65536/10 =
	/// 6553.6, truncated to 6553, and TWELFTH is 5461.33, truncated to 5461.
	/// </summary>
	public enum ImGearPDFFixedValues : int
	{
		/// <summary>
		/// 0
		/// </summary>
		ZERO = 0,
		/// <summary>
		/// 1/100
		/// </summary>
		HUNDREDTH = 655,
		/// <summary>
		/// 1/16
		/// </summary>
		SIXTEENTH = 4096,
		/// <summary>
		/// 1/12
		/// </summary>
		TWELFTH = 5461,
		/// <summary>
		/// 1/10
		/// </summary>
		TENTH = 6553,
		/// <summary>
		/// 1/8
		/// </summary>
		EIGHTH = 8192,
		/// <summary>
		/// 1/4
		/// </summary>
		QUARTER = 16384,
		/// <summary>
		/// 1/3
		/// </summary>
		THIRD = 21845,
		/// <summary>
		/// 1/2
		/// </summary>
		HALF = 32768,
		/// <summary>
		/// 2/3
		/// </summary>
		TWOTHIRDS = 43690,
		/// <summary>
		/// 3/4
		/// </summary>
		THREEQUARTERS = 49152,
		/// <summary>
		/// PI/4
		/// </summary>
		PI4 = 51472,
		/// <summary>
		/// 7/8
		/// </summary>
		SEVENEIGHTS = 57344,
		/// <summary>
		/// 1 - 1/65536
		/// </summary>
		ONE1 = 65535,
		/// <summary>
		/// 1
		/// </summary>
		ONE = 65536,
		/// <summary>
		/// PI/2
		/// </summary>
		PI2 = 102944,
		/// <summary>
		/// The Golden number
		/// </summary>
		GOLDEN = 106039,
		/// <summary>
		/// 10
		/// </summary>
		TEN = 655360,
		/// <summary>
		/// 0x7FFFFFFF
		/// </summary>
		MAX = 2147483647,
		/// <summary>
		/// 0x80000000
		/// </summary>
		MIN = -2147483648,
		/// <summary>
		/// 0x80000000
		/// </summary>
		NEGATIVE_INFINITY = -2147483648,
		/// <summary>
		/// 0x7FFFFFFF
		/// </summary>
		POSITIVE_INFINITY = 0x7FFFFFFF
	}
	internal enum ImGearPDFInclusion
	{
		ONCE_PER_DOC,
		ON_EVERY_PAGE,
		NEVER,
		WHEN_NEEDED,
		BY_RANGE
	}
	/// <summary>
	/// ALL is 0x1000 and lies apart from the low bits, so it can be combined with BOOKMARKS and
	/// THREADS.
	/// </summary>
	public enum ImGearPDFInsertFlags : int
	{
		/// <summary>
		/// Copy each page's outline only, do not import any document outlines.
		/// In other words, exclude bookmarks for all pages.
		/// </summary>
		DEFAULT = 0,
		/// <summary>
		/// Copy bookmarks and each page's outline, bookmarks for each page are 
		/// inserted under respective page's outline. Well defined structural 
		/// documents should have bookmarks. For such documents one should use 
		/// this option.
		/// </summary>
		BOOKMARKS = 1,
		/// <summary>
		/// Incorporate all of the source's outlines, also floating annotations.
		/// </summary>
		ALL = 0x1000,
		/// <summary>
		/// Copy page's thread information. Annotations containing thread information
		/// are not considered for pruning.
		/// </summary>
		THREADS = 2
	}
	public enum ImGearPDFPageDrawMode
	{
		/// <summary>
		/// surface draw target becomes the page, not the scrolled viewport
		/// </summary>
		ENTIRE_PAGE = 1,
		/// <summary>
		/// surface draw target becomes the offscreen window
		/// </summary>
		VISIBLE_AREA = 2
	}
	internal enum IGPDFPageDrawFlags
	{
		DO_LAZY_ERASE = 1,
		USE_ANNOT_FACES = 64,
		IS_PRINTING = 128
	}
	internal enum IGPDFPrintWhatFlags
	{
		DOCUMENT = 0,
		DOCUMENT_AND_COMMENTS = 1,
		DOCUMENT_AND_STAMPS = 2,
		FORM_FIELDS_ONLY = 3,
		COUNT = 4,
		MIN = 0
	}
	public enum ImGearPDFRevision
	{
		/// <summary>
		/// Acrobat 2.0 file
		/// </summary>
		REVISION_2 = 2,
		/// <summary>
		/// Acrobat 3.0 file
		/// </summary>
		REVISION_3 = 3,
		/// <summary>
		/// Acrobat 4.0 file
		/// </summary>
		REVISION_4 = 4
	}

	internal enum ImGearPDFPrintMethod
	{
		EMIT_TO_PRINTER,
		EMIT_TO_FILE
	}

	public enum ImGearPDEType
	{
		CONTENT,
		TEXT,
		PATH,
		IMAGE,
		FORM,
		POSTSCRIPT,
		XOBJECT,
		CLIP,
		FONT,
		COLORSPACE,
		GSTATE,
		PLACE,
		CONTAINER,
		SYSFONT,
		PATTERN,
		DEVICENCOLORS,
		SHADING,
		GROUP,
		UNKNOWN,
		BEGIN_CONTAINER,
		END_CONTAINER,
		BEGIN_GROUP,
		END_GROUP,
		XGROUP,
		SOFTMASK,
		SYSENCODING,
		DOC,
		PAGE,
		READER,
		WRITER,
		TEXTITEM,
		LASTTYPE
	}
	/// <summary>
	/// Insert enum for specified document object.
	/// </summary>
	public enum ImGearPDEInsertElement : int
	{
		BEFORE_FIRST = -1,
		AFTER_LAST = 0x7FFFFFFE
	}
	public enum ImGearPDEContentFlags : uint
	{
		NOT_SET = 0,
		SET_CACHE_DEVICE = 1,
		SET_CHAR_WIDTH = 2,
		FORM_MATRIX = 4
	}
	/// <summary>
	/// Flags used to specify the type of copying ElementCopy should do.
	/// </summary>
	public enum ImGearPDEElementCopyFlags : int
	{
		/// <summary>
		/// Copies path as if to be used as a clip
		/// </summary>
		FOR_CLIP = 1,
		/// <summary>
		/// Copies as if for clipping (recursive when sets come)
		/// </summary>
		CLIPPING = 2
	}
	public enum ImGearPDEFontProtection
	{
		/// <summary>
		/// Font program file must not be embedded
		/// </summary>
		NO_EMBEDDING = 1,
		/// <summary>
		/// Font program file must not be modified either
		/// </summary>
		NO_EDITABLE_EMBEDDING = 2
	}
	/// <summary>
	/// CREATE_SUBSET has the same value as WILL_SUBSET, which is 2.
	/// </summary>
	public enum ImGearPDEFontCreateFlags : int
	{
		CREATE_NOT_ALLOWED = -1,
		/// <summary>
		/// Use embedded font file
		/// </summary>
		CREATE_EMBEDDED = 1,
		/// <summary>
		/// Subset would be imported (will subset)
		/// </summary>
		WILL_SUBSET = 2,
		/// <summary>
		/// Embedding is prohibited
		/// </summary>
		DO_NOT_EMBED = 4,
		/// <summary>
		/// Use CID mapping
		/// </summary>
		ENCODE_BY_GID = 8,
		/// <summary>
		/// Widths will be imported later
		/// </summary>
		DEFER_WIDTHS = 16,
		/// <summary>
		/// Embed a subset of font glyphs
		/// </summary>
		CREATE_SUBSET = 2,
		/// <summary>
		/// "glyphNames" should be imported
		/// </summary>
		CREATE_GID_OVERRIDE = 32,
		/// <summary>
		/// Export a Unicode-mapping CMap
		/// </summary>
		CREATE_TO_UNICODE = 64,
		/// <summary>
		/// Export set of glyphs for symbolic fonts
		/// </summary>
		CREATE_ALL_WIDTHS = 128
	}

	/// <summary>
	/// These values start at 0x10000, above every ImGearPDEFontCreateFlags bit, so the two sets do
	/// not overlap when combined.
	/// </summary>
	public enum ImGearPDEFontCreateNeedFlags : int
	{
		/// <summary>
		/// Font widths required
		/// </summary>
		WIDTHS = 0x10000,
		/// <summary>
		/// ToUnicode map is required
		/// </summary>
		TO_UNICODE = 0x20000,
		/// <summary>
		/// Font needs to be embedded
		/// </summary>
		EMBED = 0x40000
	}

	public enum ImGearPDEFontFlags : int
	{
		/// <summary>
		/// Fixed width font
		/// </summary>
		FIXED_WIDTH = 1,
		/// <summary>
		/// Serif
		/// </summary>
		SERIF = 2,
		/// <summary>
		/// Not Latin character set
		/// </summary>
		PI = 4,
		/// <summary>
		/// Not Latin character set
		/// </summary>
		SCRIPT = 8,
		/// <summary>
		/// Not Latin character set
		/// </summary>
		STD_ENCODING = 32,
		/// <summary>
		/// Italic
		/// </summary>
		ITALIC = 64,
		/// <summary>
		/// All cap letters
		/// </summary>
		ALL_CAP = 65536,
		/// <summary>
		/// All non-uppercase characters are rendered as small capitals; Small cap letters
		/// </summary>
		SMALL_CAP = 131072,
		/// <summary>
		/// Bold
		/// </summary>
		FORCE_BOLD = 262144
	}
	public enum ImGearPDEImageDataFlags
	{
		/// <summary>
		/// image data is decoded
		/// </summary>
		DECODED = 0,
		/// <summary>
		/// image data is encoded
		/// </summary>
		ENCODED = 1
	}

	public enum ImGearPDEImageAttrFlags
	{
		/// <summary>
		/// this is an external image, not in-line
		/// </summary>
		EXTERNAL = 0x0001,
		/// <summary>
		/// this is an image mask (only one bit per pixel)
		/// </summary>
		MASK = 0x0002,
		/// <summary>
		/// image is interpolated
		/// </summary>
		INTERPOLATE = 0x0004,
		/// <summary>
		/// image has a decode array
		/// </summary>
		HAVE_DECODE = 0x0008,
		/// <summary>
		/// image is indexed
		/// </summary>
		INDEXED = 0x0010,
		/// <summary>
		/// image is masked by value interval
		/// </summary>
		MASKED_BY_POSITION = 0x0020,
		/// <summary>
		/// image is masked by color values, chroma key masking
		/// </summary>
		MASKED_BY_COLOR = 0x0040,
	}

	public enum ImGearPDEPSAttrFlags : int
	{
		/// <summary>
		/// this is in-line postscript data
		/// </summary>
		INLINE = 0x0
	}

	/// <summary>
	/// Bit flags, so STROKE | FILL is 3; INVISIBLE is the absence of any bit.
	/// </summary>
	public enum ImGearPDEPathOpFlags : int
	{
		INVISIBLE = 0,
		STROKE = 1 << 0,
		FILL = 1 << 1,
		EO_FILL = 1 << 2
	}

	public enum ImGearPDEPathElementType : int
	{
		MOVE_TO,
		LINE_TO,
		CURVE_TO,
		CURVE_TO_V,
		CURVE_TO_Y,
		RECT,
		CLOSE_PATH
	}
	public enum ImGearPDEGraphicStateWasSetFlags
	{
		FILL_CSPACE = 1,
		FILL_CVALUE = 0x0002,
		STROKE_CSPACE = 4,
		STROKE_CVALUE = 0x0008,
		DASH = 0x0010,
		LINE_WIDTH = 0x0020,
		MITER_LIMIT = 0x0040,
		FLATNESS = 0x0080,
		LINE_CAP = 0x0100,
		LINE_JOIN = 0x0200,
		RENDER_INTENT = 0x0400,
		EXT_GSTATE = 0x0800
	}
	/// <summary>
	/// Flags used to specify the text's properties and style.
	/// </summary>
	public enum ImGearPDETextFlags
	{
		RUN = 0x0001,
		CHAR = 0x0002,
		PAGE_SPACE = 0x0004,
		GET_BOUNDS = 0x0008
	}
	public enum ImGearPDFCodePages
	{
		/// <summary>
		/// East European Latin 2
		/// </summary>
		WIN_EAST_EUROPEAN_ROMAN = 1250,
		/// <summary>
		/// Cyrillic
		/// </summary>
		WIN_CYRILLIC = 1251,
		/// <summary>
		/// Greek
		/// </summary>
		WIN_GREEK = 1253,
		/// <summary>
		/// Turkish
		/// </summary>
		WIN_TURKISH = 1254,
		/// <summary>
		/// Hebrew
		/// </summary>
		WIN_HEBREW = 1255,
		/// <summary>
		/// Arabic
		/// </summary>
		WIN_ARABIC = 1256,
		/// <summary>
		/// Baltic
		/// </summary>
		WIN_BALTIC = 1257,
		/// <summary>
		/// Central European
		/// </summary>
		MAC_CENTRAL_EUROPEAN = -9994,
		/// <summary>
		/// Croatian
		/// </summary>
		MAC_CROATIAN = -9993,
		/// <summary>
		/// Romanian
		/// </summary>
		MAC_ROMANIAN = -9992,
		/// <summary>
		/// Cyrillic
		/// </summary>
		MAC_CYRILLIC = -9991,
		/// <summary>
		/// Ukrainian
		/// </summary>
		MAC_UKRAINIAN = -9990,
		/// <summary>
		/// Greek
		/// </summary>
		MAC_GREEK = -9989,
		/// <summary>
		/// Turkish
		/// </summary>
		MAC_TURKISH = -9988,
		/// <summary>
		/// Hebrew
		/// </summary>
		MAC_HEBREW = -9987,
		/// <summary>
		/// Arabic
		/// </summary>
		MAC_ARABIC = -9986
	}
	public enum ImGearPDFContextFlags : int
	{
		PDF_ORDER = 1 << 1,
		XY_ORDER = 1 << 2
	}
	/// <summary>
	/// Negative values are sentinels that share the parameter space with zero-based page indexes.
	/// </summary>
	public enum ImGearPDFPageNumber : int
	{
		BEFORE_FIRST_PAGE = -1,
		LAST_PAGE = -2,
	}
	/// <summary>
	/// These values continue the negative range after ImGearPDFPageNumber, starting at -3, so the
	/// two sets never collide.
	/// </summary>
	public enum ImGearPDFPageRange : int
	{
		ALL_PAGES = -3,
		ODD_PAGES = -4,
		EVEN_PAGES = -5,
	}

	public enum ImGearPDFTextEncoding
	{
		NONE = 1,
		ASCII_85 = 2,
		ASCII_HEX = 3
	}

	public enum ImGearPDFWordFinderVersion : short
	{
		LATEST_VERSION = 0,
		VERSION_2 = 2,
		VERSION_3 = 3,
		VERSION_4 = 4
	}

	public enum ImGearPDFSmoothFlags
	{
		NONE = 0,
		SMOOTH_TEXT = 1,
		SMOOTH_LINE_ART = 2,
		SMOOTH_IMAGE = 4
	}

	public enum ImGearPDFBookmarkFlags : int
	{
		FONT_ITALIC = 1,
		FONT_BOLD = 2
	}

	public enum ImGearPSLevel : int
	{
		LEVEL_1 = 1,
		LEVEL_2 = 2,
		LEVEL_3 = 3
	}

	internal enum IGPDFColorSpace
	{
		GRAY,
		RGB,
		CMYK
	}
	public enum ImGearPDFOCMDVisPolicy : int
	{
		ALL_ON = 0,
		ANY_ON = 1,
		ANY_OFF = 2,
		ALL_OFF = 3,
	}

	public enum ImGearPDESysFontPackageType : int
	{
		UNKNOWN = 0,
		TYPE1 = 1,
		TRUETYPE = 2,
		CID = 3,
		ATC = 4,
		OCF = 5,
		OPENTYPE_CFF = 6,
		OPENTYPE_CID = 7,
		OPENTYPE_TT = 8,
	}

	public enum ImGearPDESysFontMatchFlags : int
	{
		NAME_AND_CHARSET = 1,
		FONT_TYPE = 2,
		WRITING_MODE = 4,
	}

	public enum ImGearPDESoftMaskCreateFlags
	{
		LUMINOSITY = 1,
		ALPHA = 2
	}

	public enum ImGearPDEXGroupCreateFlags
	{
		TRANSPARENCY = 1
	}

	public enum ImGearPDFStdSecurityMethod : int
	{
		RC4_V1 = 0,
		RC4_V2 = 2,
		AES_V1 = 5,
		AES_V2 = 6
	}
	/// <summary>
	/// ALL is every bit set.
	/// </summary>
	public enum ImGearPDFPermsFlags : uint
	{
		NONE = 0x00000000,
		OPEN = 0x00000001,
		SECURE = 0x00000002,
		PRINT = 0x00000004,
		EDIT = 0x00000008,
		COPY = 0x00000010,
		EDIT_NOTES = 0x00000020,
		SAVE_AS = 0x00000040,
		EXT = 0x00000080,
		FILL_AND_SIGN = 0x00000100,
		ACCESSIBLE = 0x00000200,
		DOC_ASSEMBLY = 0x00000400,
		HIGH_PRINT = 0x00000800,
		OWNER = 0x00008000,
		FORM_SUBMIT = 0x00010000,
		FORM_SPAWN_TEMPL = 0x00020000,
		ALL = 0xFFFFFFFF,
		/// <summary>
		/// SETTABLE is PRINT | EDIT | COPY | EDIT_NOTES, which is 0x3C.
		/// </summary>
		SETTABLE = (PRINT | EDIT | COPY | EDIT_NOTES),
		/// <summary>
		/// USER is every bit except OPEN and SECURE, which is 0xFFFFFFFC.
		/// </summary>
		USER = ~(OPEN | SECURE)
	}
	public enum ImGearPDFPermReqObj : uint
	{
		DOC = 1,
		PAGE = 2,
		LINK = 3,
		BOOKMARK = 4,
		THUMBNAIL = 5,
		ANNOT = 6,
		FORM = 7,
		SIGNATURE = 8,
		LAST = 9
	}
	public enum ImGearPDFPermReqOpr : uint
	{
		ALL = 1,
		CREATE = 2,
		DELETE = 3,
		MODIFY = 4,
		COPY = 5,
		ACCESSIBLE = 6,
		SELECT = 7,
		OPEN = 8,
		SECURE = 9,
		PRINT_HIGH = 10,
		PRINT_LOW = 11,
		FILL_IN = 12,
		ROTATE = 13,
		CROP = 14,
		SUMMARIZE = 15,
		INSERT = 16,
		REPLACE = 17,
		REORDER = 18,
		FULL_SAVE = 19,
		IMPORT = 20,
		EXPORT = 21,
		ANY = 22,
		UNKNOWNOPR = 23,
		SUBMIT_STANDALONE = 24,
		SPAWN_TEMPLATE = 25,
		LAST = 26
	}
	public enum ImGearPDFPermReqStatus : short
	{
		DENIED = -1,
		GRANTED = 0,
		UNKNOWN_OBJECT = 1,
		UNKNOWN_OPERATION = 2,
		OPERATION_NA = 3,
		PENDING = 4
	}
	public enum ImGearPDFSecurityInfoFlags : uint
	{
		HAS_USER_PW = 0x00000001,
		HAS_OWNER_PW = 0x00000002,
		CAN_PRINT = 0x00000004,
		CAN_EDIT = 0x00000008,
		CAN_COPY = 0x00000010
	}
	/// <summary>
	/// Flags used to specify various save options.
	/// </summary>
	public enum ImGearPDFSaveFlags
	{
		/// <summary>
		/// Files are saved incrementally, in general this is the best way for nonlinearized files.
		/// </summary>
		INCREMENTAL = 0,
		/// <summary>
		/// Files are completely rewritten smaller
		/// </summary>
		FULL = 1,
		/// <summary>
		/// Files are saved in their raw form, no optimizations, not legal edited doc
		/// </summary>
		COPY = 2,
		/// <summary>
		/// Original flat file saved linearized
		/// </summary>
		LINEARIZED = 4,
		/// <summary>
		/// Original saved out with appended pdf header -- not legal
		/// </summary>
		WITH_PS_HEADER = 8,
		/// <summary>
		/// Used internally by our text extraction
		/// </summary>
		BINARY_OK = 16,
		COLLECT_GARBAGE = 32,
		FORCE_INCREMENTAL = 64,
		/// <summary>
		/// Inverse of ModDate
		/// </summary>
		KEEP_MODDATE = 128
	}
	internal enum IGPDFAnnotFlags
	{
		/// <summary>
		/// Page 86, Bit 1
		/// </summary>
		INVISIBLE = 1,
		/// <summary>
		/// Page 86, Bit 2
		/// </summary>
		HIDDEN = 2,
		/// <summary>
		/// Page 86, Bit 3
		/// </summary>
		PRINT = 4
	}

	internal enum IGASFileModes : int
	{
		/// <summary>
		/// open for reading
		/// </summary>
		READ = 1,
		/// <summary>
		/// open for writing
		/// </summary>
		WRITE = 2,
		/// <summary>
		/// create if file does not exist
		/// </summary>
		CREATE = 4,
		/// <summary>
		/// serial access only
		/// </summary>
		SERIAL = 8,
		/// <summary>
		/// open file in local bit order
		/// </summary>
		LOCAL = 16
	}

	internal enum IGPDFRotationValues
	{
		VALUE_0 = 0,
		VALUE_90 = 90,
		VALUE_180 = 180,
		VALUE_270 = 270
	}

	public enum ImGearPSType
	{
		/// <summary>
		/// A Raw PostScript file. This is not actually encapsulated, but is handled by
		/// ImGearEPS the same as far as reading and writing.
		/// </summary>
		POSTSCRIPT,
		/// <summary>
		/// Encapsulated PostScript with no preview.
		/// </summary>
		EPS_NO_PREVIEW,
		/// <summary>
		/// Encapsulated PostScript with a standard preview.
		/// </summary>
		EPS_STANDARD_PREVIEW,
		/// <summary>
		/// Encapsulated PostScript with an extended preview.
		/// </summary>
		EPS_EXTENDED_PREVIEW
	}

	/// <summary>
	/// These numbers are native format identifiers, so they must not be renumbered.
	/// </summary>
	internal enum IGNativeFormats : int
	{
		UNKNOWN = 0,
		PDF = 56,
		PS = 102
	}
}
