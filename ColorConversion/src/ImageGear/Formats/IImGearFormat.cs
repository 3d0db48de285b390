using System;

namespace ImageGear.Formats {
	/// <summary>
	/// Defines an abstraction for accessing the properties and renderers available to the ImageGear library.
	/// </summary>
	public interface IImGearFormat {
		/// <summary>
		/// Used as the key for this object when an add format method is called on an IImGearFormats object. The ID for a formatter is always unique.
		/// </summary>
		ImGearFormats ID
		{ get; }

		/// <summary>
		/// Identifier of the formatter, which is equivalent to the string version of the enum IDIG_FORMAT_ID_TYPE.
		/// </summary>
		String Name
		{ get; }

		/// <summary>
		/// Standard name for the associated image format, which may be longer than the societal standard for the ID.
		/// </summary>
		String FullName
		{ get; }

		/// <summary>
		/// The extension to be used when saving out to a filename that does not include one, including the period (for instance BMP or GIF).
		/// </summary>
		String DefaultExtension
		{ get; }

		/// <summary>
		/// The standard MIME character string for the supported format (for instance image/x-BMP or image/gif).
		/// </summary>
		String MIMEType
		{ get; }

		/// <summary>
		/// When true, the image file detection is enabled for this format.
		/// When false, the image file detection is not performed for this format.
		/// </summary>
		bool DetectionEnabled
		{ get; set; } 

		/// <summary>
		/// Get-only, so format settings are changed through the returned parameters object.
		/// </summary>
		ImGearFormatParameters Parameters
		{ get; }
	};
	
	/// <summary>
	/// Defines a collection of constants that specify format specific, numeric tag identifiers used to specify BMP data.
	/// </summary>
	public enum ImGearBMPTagIDs {
		/// <summary>
		/// A static value indicating the format of the structure.
		/// data type: INT32.
		/// notes: This is a static value to help users identify the data type associated with the IDIG_TAGS_FORMAT_SPECIFIC_STRUCT structure.
		/// </summary>
		FORMAT = 1,
		/// <summary>
		/// The size of the BITMAPINFOHEADER structure.
		/// data type: UINT32
		/// </summary>
		SIZE = 100,
		/// <summary>
		/// The width of the bitmap, in pixels.
		/// data type: INT32
		/// </summary>
		WIDTH = 101,
		/// <summary>
		/// The height of the bitmap, in pixels.
		/// data type: INT32
		/// </summary>
		HEIGHT = 102,
		/// <summary>
		/// The number of bitplanes for the target device. This value must be set to 1.
		/// data type: UINT16
		/// </summary>
		PLANES = 103,
		/// <summary>
		/// The number of bits-per-pixel. Currently, only a value of 8 is valid.
		/// data type: UINT16
		/// </summary>
		BITCOUNT = 104,
		/// <summary>
		/// The type of compression for a compressed bottom-up bitmap (top-down DIBs cannot be compressed).
		/// We currently only support RLE8 compression.
		/// Allowed Values: BI_RGB, BI_RLE8, BI_RLE8
		/// data type: UINT32
		/// </summary>
		COMPRESSION = 105,
		/// <summary>
		/// The horizontal resolution, in pixels-per-meter, of the target device for the bitmap.
		/// data type: INT32
		/// </summary>
		XPELSPERMETER = 106,
		/// <summary>
		/// The vertical resolution, in pixels-per-meter, of the target device for the bitmap.
		/// data type: INT32
		/// </summary>
		YPELSPERMETER = 107,
		/// <summary>
		/// The number of color indexes in the color table that are actually used by the bitmap.
		/// data type: UINT32
		/// </summary>
		CLRUSED = 108,
		/// <summary>
		/// The number of color indexes that are required for displaying the bitmap.
		/// data type: UINT32
		/// </summary>
		CLRIMPORTANT = 109,
		/// <summary>
		/// UNITS.
		/// data type: UINT32
		/// </summary>
		UNITS = 110,
		/// <summary>
		/// An interesting structure that no one documents.  Millions of existing apps may use wrong structure 
		/// definition, so the only "trick" on writing is to write 0 in this field. We always read this field.
		/// </summary>
		RECORDING,
		/// <summary>
		/// Only Huge Windows bitmaps have compression, so compression is moot on all the read formats we support
		/// (16, 24 and 32 bit windows bitmaps). All these formats must have this set to 0. When reading it, we ignore it.
		/// data type: UINT32?
		/// </summary>
		RENDERING = 112,
		/// <summary>
		/// Applies to compression only. Watcom compiler allows this to be UINT16, and nothing else compiles, so no reason.
		/// data type: UINT32?
		/// </summary>
		SIZE1 = 113,
		/// <summary>
		/// Applies to compression only. Watcom compiler allows this to be UINT16, and nothing else compiles, so no reason.
		/// </summary>
		SIZE2 = 114,
	 	/// <summary>
	 	/// Applies to compression only. Watcom compiler allows this to be UINT16, and nothing else compiles, so no reason.
	 	/// </summary>
		COLORENCODING = 115,
		/// <summary>
		/// Not used. Watcom compiler allows this to be UINT16, and nothing else compiles, so no reason.
		/// </summary>
		IDENTIFIER = 116,
		/// <summary>
		/// The type of DIB, odd and even bitmaps.
		/// Allowed values:
		/// data type: INT32
		/// </summary>
		TYPE = 117
	};

	/// <summary>
	/// Defines a collection of constants that specify format specific, numeric tag identifiers used to specify BTR data.
	/// </summary>
	public enum ImGearBTRTagIDs
	{
		/// <summary>
		/// FORMAT holds the number that identifies the format. The other tag IDs sit in their own
		/// block, 900 through 911.
		/// </summary>
		FORMAT			=	29,
		MANUFACTURER	=	900,
		VERSION			=	901,
		IMAGETYPE		=	902,
		HORZRES			=	903,
		VERTRES			=	904,
		BITSPERPIXEL	=	905,
		PIXELSPERLINE	=	906,
		STORAGEFMT		=	907,
		TRANSFMT		=	908,
		PREVPAGE		=	909,
		NEXTPAGE		=	910,
		NUMLINES		=	911
	};
	/// <summary>
	/// Defines a collection of constants that specify format specific, numeric tag identifiers used to specify CAL data.
	/// Defines bit field values returned with the RDENSITY tag.
	/// </summary>
	public enum ImGearCALTagIDs {
		/// <summary>
		/// FORMAT is 2, and the CAL tags use the 300 block.
		/// </summary>
		FORMAT			=	2,
		SPECVERSION		=	300,
		SRCDOCID		=	301,
		DSTDOCID		=	302,
		TXTFILID		=	303,
		FIGID			=	304,
		RTYPE			=	305,
		RORIENT			=	306,
		RPELCNT			=	307,
		RDENSITY		=	308,
		SRCGPH			=	309,
		DOCCLS			=	310,
		FOSIPUBID		=	311,
		NOTES			=	312
	};
	/// <summary>
	/// Defines a collection of constants that specify format specific, numeric tag identifiers used to specify CIFFAFInfo data.
	/// </summary>
	public enum ImGearCIFFAFInfoTagIDs {
		/// <summary>
		/// Here FORMAT is 1305, while the tag IDs restart at 0. The same pattern is used in the
		/// other CIFF tag enums.
		/// </summary>
		FORMAT							= 1305,
		/// <summary>
		/// Values are pinned by hand and have gaps (for example 12 jumps to 22), so each one must
		/// match the position its camera record uses.
		/// </summary>
		NUM_AF_POINTS					= 0,
		VALID_AF_POINTS					= 1,
		CANON_IMAGE_WIDTH				= 2,
		CANON_IMAGE_HEIGHT				= 3,
		AF_IMAGE_WIDTH					= 4,
		AF_IMAGE_HEIGHT					= 5,
		AF_AREA_WIDTH					= 6,
		AF_AREA_HEIGHT					= 7,
		AF_AREA_X_POSITIONS				= 8,
		AF_AREA_Y_POSITIONS				= 9,
		AF_POINTS_IN_FOCUS				= 10,
		PRIMARY_AF_POINT_or_AFInfo		= 11,
		PRIMARY_AF_POINT				= 12,
		AFPOINTS_USED					= 22,
		AFPOINTS_USED1					= 26			
	};
	/// <summary>
	/// Defines a collection of constants that specify format specific, numeric tag identifiers used to specify CIFFCanonCameraSettings data.
	/// </summary>
	public enum ImGearCIFFCanonCameraSettingsTagIDs {
		/// <summary>
		/// The numbering has gaps, such as 6 and 8, so the values cannot be recomputed from the
		/// order of the members.
		/// </summary>
		FORMAT				= 1302,
		MACRO_MODE			= 1,
		SELF_TIMER			= 2,
		QUALITY				= 3,
		CANON_FLASH_MODE	= 4,
		CONTINUOUS_DRIVE	= 5,
		FOCUS_MODE			= 7,
		RECORD_MODE			= 9,
		CANON_IMAGE_SIZE	= 10,
		EASY_MODE			= 11,
		DIGITAL_ZOOM		= 12,
		CONTRAST			= 13,
		SATURATION			= 14,
		SHARPNESS			= 15,
		ISO					= 16,
		METERING_MODE		= 17,
		FOCUS_TYPE			= 18,
		AFPOINT				= 19,
		CANON_EXPOSURE_MODE	= 20,
		LENS_TYPE			= 22,
		LONG_FOCAL			= 23,
		SHORT_FOCAL			= 24,
		FOCAL_UNITS			= 25,
		MAX_APERTURE		= 26,
		MIN_APERTURE		= 27,
		FLASH_ACTIVITY		= 28,
		FLASH_BITS			= 29,
		FOCUS_CONTINUOUS	= 32,
		AE_SETTING			= 33,
		IMAGE_STABILIZATION	= 34,
		DISPLAY_APERTURE	= 35,
		ZOOMED_RESOLUTION	= 36,
		ZOOMED_RESOLUTION_BASE	= 37,
		PHOTO_EFFECT		= 40,
		MANUAL_FLASH_OUTPUT	= 41,
		COLOR_TONE			= 42			
	};
	/// <summary>
	/// Defines a collection of constants that specify format specific, numeric tag identifiers used to specify CIFFFocalLength data.
	/// </summary>
	public enum ImGearCIFFFocalLengthTagIDs {
		FORMAT		= 1303,
		/// <summary>
		/// TYPE is 0, and the following members are numbered implicitly: LENGTH 1, PLANE_XSIZE 2
		/// and PLANE_YSIZE 3.
		/// </summary>
		TYPE = 0,
		LENGTH,
		PLANE_XSIZE,
		PLANE_YSIZE 			
	};
	/// <summary>
	/// Defines a collection of constants that specify format specific, numeric tag identifiers used to specify CIFFImageInfo data.
	/// </summary>
	public enum ImGearCIFFImageInfoTagIDs {
		/// <summary>
		/// The tag IDs run from 0 to 6 without gaps.
		/// </summary>
		FORMAT				= 1306,
		WIDTH				= 0,
		HEIGHT				= 1,
		PIXEL_ASPECT_RATIO	= 2,
		ROTATION			= 3,
		COMPONENT_BIT_DEPTH	= 4,
		COLOR_BIT_DEPTH		= 5,
		COLOR_BW			= 6			
	};
	/// <summary>
	/// Defines a collection of constants that specify format specific, numeric tag identifiers used to specify CIFFShotInfo data.
	/// </summary>
	public enum ImGearCIFFShotInfoTagIDs {
		FORMAT				= 1304,
		AUTO_ISO			= 1,
		ISO					= 2,
		MEASURED_EV			= 3,
		TARGET_APERTURE		= 4,
		TARGET_EXPOSURETIME = 5,
		EXPOSURE_COMPENSATION = 6,
		WHITE_BALANCE		= 7,
		SLOW_SHUTTER		= 8,
		SEQUENCE_NUMBER		= 9,
		OPTICAL_ZOOM_CODE	= 10,
		FLASH_GUIDE_NUMBER	= 13,
		IXUS_AFPOINT		= 14,
		FLASH_EXPOSURE_COMP	= 15,
		AUTO_EXPOSURE_BRACKETING = 16,
		AEBBRACKET_VALUE	= 17,
		FOCUS_DISTANCE_UPPER = 19,
		FOCUS_DISTANCE_LOWER = 20,
		FNUMBER				= 21,
		EXPOSURE_TIME		= 22,
		BULB_DURATION		= 24,
		CAMERA_TYPE			= 26,
		AUTO_ROTATE			= 27,
		ND_FILTER			= 28,
		SELF_TIMER2 		= 29,
		FLASH_OUTPUT		= 33
	};
	/// <summary>
	/// Defines a collection of constants that specify format specific, numeric tag identifiers used to specify CIFF data.
	/// </summary>
	public enum ImGearCIFFTagIDs {
		/// <summary>
		/// The tag values match record type codes rather than array positions, so each one is
		/// written out explicitly.
		/// </summary>
		FORMAT						= 1301,
		NULL_RECORD					= 0,
		FREE_BYTES					= 1,
		CANON_COLOR_INFO1			= 50,
		CANON_FILE_DESCRIPTION		= 2053,
		USER_COMMENT				= 2053,
		CANON_RAW_MAKE_MODEL		= 2058,
		CANON_FIRMWARE_VERSION		= 2059,
		COMPONENT_VERSION			= 2060,
		ROM_OPERATION_MODE			= 2061,
		OWNER_NAME					= 2064,
		CANON_IMAGE_TYPE			= 2069,
		ORIGINAL_FILE_NAME			= 2070,
		THUMBNAIL_FILE_NAME			= 2071,
		TARGET_IMAGE_TYPE			= 4106,
		SHUTTER_RELEASE_METHOD		= 4112,
		SHUTTER_RELEASE_TIMING		= 4113,
		RELEASE_SETTING				= 4118,
		BASE_ISO					= 4124,
		FOCAL_LENGTH				= 4137,
		CANON_SHOT_INFO				= 4138,
		CANON_COLOR_INFO2			= 4140,
		CANON_CAMERA_SETTINGS		= 4141,
		WHITE_SAMPLE				= 4144,
		SENSOR_INFO					= 4145,
		CANON_CUSTOM_FUNCTIONS		= 4147,
		CANON_PICTURE_INFO			= 4152,
		WHITE_BALANCE_TABLE			= 4265,
		COLOR_TEMPERATURE			= 4270,
		COLOR_SPACE					= 4276,
		IMAGE_FORMAT				= 6147,
		RECORD_ID					= 6148,
		SELF_TIMER_TIME				= 6150,
		TARGET_DISTANCE_SETTING		= 6151,
		SERIAL_NUMBER				= 6155,
		TIME_STAMP					= 6158,
		IMAGE_INFO					= 6160,
		FLASH_INFO					= 6163,
		MEASURED_EV					= 6164,
		FILE_NUMBER					= 6167,
		EXPOSURE_INFO				= 6168,
		DECODER_TABLE				= 6197,
		RAW_DATA					= 8197,
		JPG_FROM_RAW				= 8199,
		THUMBNAIL_IMAGE				= 8200,
		IMAGE_DESCRIPTION			= 10244,
		CAMERA_OBJECT				= 10247,
		SHOOTING_RECORD				= 12290,
		MEASURED_INFO				= 12291,
		CAMERA_SPECIFICATION		= 12292,
		IMAGE_PROPS					= 12298,
		EXIF_INFORMATION			= 12299
	};

	/// <summary>
	/// Defines a collection of constants that specify format specific, numeric tag identifiers used to specify CLP data.
	/// </summary>
	public enum ImGearCLPTagIDs {
		/// <summary>
		/// The CLP tags use the 1700 block.
		/// </summary>
		FORMAT					= 3,
		FILE_ID					= 1701,
		FORMAT_COUNT			= 1702
	};
	/// <summary>
	/// Defines a collection of constants that specify format specific, numeric tag identifiers used to specify CUT data.
	/// </summary>
	public enum ImGearCUTTagIDs {
		/// <summary>
		/// WIDTH is 0, and HEIGHT and RESERVED follow implicitly as 1 and 2.
		/// </summary>
		FORMAT = 35,
		WIDTH = 0,
		HEIGHT,
		/// <summary>
		/// Per the note on this line, the field must be written as zero.
		/// </summary>
		RESERVED			/* reserved - must = zero */
	};

	/// <summary>
	/// No values are explicit, so NONE is 0 and each following member counts up by one in order.
	/// </summary>
	internal enum ImGearColorLossType {
		NONE,			/* no loss */
		TO_TRUECOLOR,	/* to pixels gets packed to CIMAGE_NONE */
		TO_GRAY,		/* to pixels set to grayscale */
		TO_INDEXED,		/* result will be represented by color table */
		UNKNOWN,		/* a problem - don't how to proceed */
	};
	
	/// <summary>
	/// Defines a collection of constants that specify color space conversion keys.
	/// </summary>
	internal enum ImGearColorSpaceConvGroup
	{
		/// <summary>
		/// COUNT is last, so it equals the number of groups before it (6) and can size arrays
		/// indexed by this enum.
		/// </summary>
		Gy,
		INDEXEDC,
		INDEXEDG,
		RGB,
		TRUECOLOR,
		UNKNOWN,
		/// <summary>
		/// Any new group has to be added before COUNT, or COUNT no longer equals the number of
		/// groups.
		/// </summary>
		COUNT
	};

	/// <summary>
	/// Defines a collection of constants that specify common numeric tag identifiers used to specify data.
	/// </summary>
	internal enum ImGearCommonTagIDs {
		/// <summary>
		/// FORMAT is 0 here, while the format-specific enums use non-zero FORMAT values.
		/// </summary>
		FORMAT					= 0,
		Compression				= 1,
		ResolutionLayersCount	= 2
	};

	/// <summary>
	/// Defines a collection of constants that specify compression types used in images.
	/// </summary>
	public enum ImGearCompressions {
		/// <summary>
		/// It's use for generic compression parameters and means "the best possible compression for each format".
		/// </summary>
		AUTO,
		/// <summary>
		/// Only for those formats that support uncompressed mode. The way it's handled depends on format.
		/// </summary>
		NONE,
		/// <summary>
		/// Only for NIFF. Means "emit code as is - don't look at the order". 
		/// </summary>
		HUFFMAN,
		/// <summary>
		/// All types of one dimensional coding, available for TIFF, ART and HPF.
		/// </summary>
		CCITT_G3,
		/// <summary>
		/// All types of two dimensional coding, available for TIFF, ART and HPF.
		/// </summary>
		CCITT_G4,
		/// <summary>
		/// All types of two dimensional coding, available for TIFF, ART and HPF.
		/// </summary>
		CCITT_G32D,
		/// <summary>
		/// Only for TIFF and BTR. Uses TIFF specific 1D compression scheme.
		/// </summary>
		PACKED_BITS,
		/// <summary>
		/// Only for TIFF and FlashPIX. Original JPEG scheme, no JFIF in APP0.
		/// </summary>
		JPEG,
		/// <summary>
		/// Only for TARGA and RLA. Uses TARGA run-length encoding method.
		/// </summary>
		RLE,
		/// <summary>
		/// Only for TIFF and GIF. Uses LZW compression method.
		/// </summary>
		LZW,
		/// <summary>
		/// Only for TIFF and PNG. Uses ZIP compression method.
		/// </summary>
		DEFLATE,
		/// <summary>
		/// Only for TIFF and JP2. Uses wavelet method.
		/// </summary>
		JPEG2K,
		/// <summary>
		/// Only for TIFF. Represents data types as pure text.
		/// </summary>
		ASCII,
		/// <summary>
		/// Only for Kodak formats: KODAK_TIFF_CLASS_D, KODAK_SLIDES and KODAK_PHOTOCD
		/// </summary>
		RAW,
		/// <summary>
		/// Only for STI format
		/// </summary>
		IBM_MMR,
		/// <summary>
		/// only for ABIC format - both Huffman rasters coding
		/// </summary>
		ABIC,
		/// <summary>
		/// only for ABIC format - bitonal coding
		/// </summary>
		ABIC_BW,
		/// <summary>
		/// only for ABIC format - gray raster packing
		/// </summary>
		ABIC_GRAY,
		/// <summary>
		/// only for JBIG2 format - bitonal coding
		/// </summary>
		JBIG,
		/// <summary>
		/// only JBIG2 format - bitonal coding
		/// </summary>
		JBIG2,
		/// <summary>
		/// For HDPhoto image formats only.
		/// </summary>
		HDPhoto,
		/// <summary>
		/// Only for CIFF format
		/// </summary>
		CANON_CRW,
		/// <summary>
		/// Only for Kodak format
		/// </summary>
		KODAK_RAW,
		// The Interpress image encoding (part 023's reader); a new value, only its uniqueness matters.
		INTERPRESS = 2302,
		// The AFEX data format of NCR images (part 023's reader); a new value, only its uniqueness matters.
		AFEX = 2305,
		// Scitex CT's own name for no compression (part 023's writer maps it to NONE); a new value,
		// only its uniqueness matters.
		IG_COMP_NONE_CT = 2306,
	};
	
	/// <summary>
	/// Defines a collection of constants that specify format specific, numeric tag identifiers used to specify DCRAW data.
	/// </summary>
	public enum ImGearDCRAWTagIDs {
		/// <summary>
		/// The DCRAW tags use the 4200 block.
		/// </summary>
		FORMAT							= 1300,
		COMMON							=	4200,
		STATISTICS						=	4201,
		IMAGEWIDTH						=	4202,
		IMAGEHEIGHT						=	4203,
		BITSPERSAMPLE					=	4204,
		PHOTOMETRICINTERPRETATION		=	4205,
		SAMPLESPERPIXEL					=	4206,
		UNIQUECAMERAMODEL				=	4207,
		MAKE							=	4208,
		MODEL							=	4209,
		TIMESTAMP						=	4210,
		CFAREPEATPATTERNDIM				=	4211,
		CFAPATTERN						=	4212,
		BLACKLEVELREPEATDIM				=	4213,
		BLACKLEVEL						=	4214,
		ASSHOTNEUTRAL					=	4215,
		WHITELEVEL						=	4216,
		CALIBRATIONILLUMINANT1			=	4217,
		CALIBRATIONILLUMINANT2			=	4218,
		COLORMATRIX1					=	4219,
		COLORMATRIX2					=	4220,
		BASELINEEXPOSURE				=	4221,
		RAWLEFT							=	4222,
		RAWTOP							=	4223,
		RAWWIDTH						=	4224,
		RAWHEIGHT						=	4225,
		COLORPLANES						=	4226,
		AS_SHOT_WHITEXY					=	4227
	};
	/// <summary>
	/// Defines a collection of constants that specify format specific, numeric tag identifiers used to specify DCX data.
	/// </summary>
	public enum ImGearDCXTagIDs {
		FORMAT			=	4,
		MAGIC			=	500,
		PAGE_LIST		=	501
	};
	/// <summary>
	/// Defines a collection of constants that specify format specific, numeric tag identifiers used to specify DisplayInfo data.
	/// </summary>
	public enum ImGearDisplayInfoTagIDs {
		FORMAT	=	1124,
		LENGTH	=	0,
		DATA	=	1
	};
	/// <summary>
	/// Defines a collection of constants that specify format specific, numeric tag identifiers used to specify EXIF FPXR data.
	/// </summary>
	public enum ImGearEXIFFPXRTagIDs {
		/// <summary>
		/// The FPXR tags use the 61221 to 61228 range.
		/// </summary>
		FORMAT = 1103,
		HEADER = 61221,
		VERSION = 61222,
		EXTENSIONID = 61223,
		INTEROPERABILITYCOUNT = 61224,
		INDEXTOCONTENTSLIST	= 61225,
		OFFSETTOSTREAM = 61226,
		STREAMDATA	= 61227,
		RESERVEDDATA = 61228
	};
	/// <summary>
	/// Defines a collection of constants that specify format specific, numeric tag identifiers used to specify EXIF GPS data.
	/// </summary>
	public enum ImGearEXIFGPSTagIDs {
		/// <summary>
		/// The trailing comments give the data type stored for each tag.
		/// </summary>
		FORMAT			=	1101,
		VERSIONID		=	0,		/*INT32*/
		LATITUDEREF		=	1,		/*STRING*/
		LATITUDE		=	2,		/*RATIONAL64U*/
		LONGITUDEREF	=	3,		/*STRING*/
		LONGITUDE		=	4,		/*RATIONAL64U*/
		ALTITUDEREF		=	5,		/*INT8U*/
		ALTITUDE		=	6,		/*RATIONAL64U*/
		TIMESTAMP		=	7,		/*RATIONAL64U*/
		SATELLITES		=	8,		/*STRING*/
		STATUS			=	9,		/*STRING*/
		MEASUREMODE		=	10,		/*STRING*/
		DOP				=	11,		/*RATIONAL64U*/
		SPEEDREF		=	12,		/*STRING*/
		SPEED			=	13,		/*RATIONAL64U*/
		TRACKREF		=	14,		/*STRING*/
		TRACK			=	15,		/*RATIONAL64U*/
		IMGDIRECTIONREF	=	16,		/*STRING*/
		IMGDIRECTION	=	17,		/*RATIONAL64U*/
		MAPDATUM		=	18,		/*STRING*/
		DESTLATITUDEREF	=	19,		/*STRING*/
		DESTLATITUDE	=	20,		/*RATIONAL64U*/
		DESTLONGITUDEREF=	21,		/*STRING*/
		DESTLONGITUDE	=	22,		/*RATIONAL64U*/
		DESTBEARINGREF	=	23,		/*STRING*/
		DESTBEARING		=	24,		/*RATIONAL64U*/
		DESTDISTANCEREF	=	25,		/*STRING*/
		DESTDISTANCE	=	26,		/*RATIONAL64U*/
		PROCESSINGMETHOD=	27,		/*UNDEFINED*/
		AREAINFORMATION	=	28,		/*UNDEFINED*/
		DATESTAMP		=	29,		/*STRING*/
		DIFFERENTIAL	=	30		/*INT16U*/
	};
	/// <summary>
	/// Defines a collection of constants that specify format specific, numeric tag identifiers used to specify EXIF InteroperabilityInfo data.
	/// </summary>
	public enum ImGearEXIFInterOpTagIDs {
		/// <summary>
		/// RELATEDIMAGEWIDTH and RELATEDIMAGELENGTH can hold either a 16-bit or a 32-bit unsigned
		/// value.
		/// </summary>
		FORMAT							=	1102,
		INTEROPERABILITYINDEX			=	1,			/* STRING   */
		INTEROPERABILITYVERSION			=	2,			/* UNDEFINED*/
		RELATEDIMAGEFILEFORMAT			=	4096,		/* STRING   */
		RELATEDIMAGEWIDTH				=	4097,		/* INT16U/32U*/
		RELATEDIMAGELENGTH				=	4098		/* INT16U/32U*/
	};
	/// <summary>
	/// Defines a collection of constants that specify format specific, numeric tag identifiers used to specify EXIF Fuji MakerNote data.
	/// </summary>
	public enum ImGearEXIFMakerNoteFujiTagIDs {
		/// <summary>
		/// Values are pinned and have gaps, and the trailing comments give the stored data type of
		/// each tag.
		/// </summary>
		FORMAT							=	1204,
		VERSION							=		0,	/* STRING */
		QUALITY							=	4096,	/* STRING */
		SHARPNESS						=	4097,	/* INT16U */
		WHITEBALANCE					=	4098,	/* INT16U */
		COLOUR							=	4099,	/* INT16U */
		TONE							=	4100,	/* INT16U */
		FLASHMODE						=	4112,	/* INT16U */
		FLASHSTRENGTH					=	4113,	/* RATIONAL64S */
		MACRO							=	4128,	/* INT16U */
		FOCUSMODE						=	4129,	/* INT16U */
		SLOWSYNCMODE					=	4144,	/* INT16U */
		PICTUREMODE						=	4145,	/* INT16U */
		CONTINUOUSTAKINGORAUTOBRACKETINGMODE = 4352,	/* INT16U */
		BLURWARNING						=	4864,	/* INT16U */
		FOCUSWARNING					=	4865,	/* INT16U */
		AUTOEXPOSUREWARNING				=	4866	/* INT16U */
	};
	/// <summary>
	/// Defines a collection of constants that specify format specific, numeric tag identifiers used to specify EXIF Bellerio Type 1 MakerNote data.
	/// </summary>
	public enum ImGearEXIFMakerNoteBellerioType1TagIDs {
		/// <summary>
		/// The tag numbers start at 3 and skip 9, so the values cannot be derived from the order of
		/// the members.
		/// </summary>
		FORMAT							  = 1202,
		QUALITY							  =     3,	/* INT16U */
		COLOURMODE						  =     4,	/* INT16U */
		IMAGEADJUSTMENT					  =     5,	/* INT16U */
		CCDSENSITIVITY					  =     6,	/* INT16U */
		WHITEBALANCELOOKUP				  =     7,	/* INT16U */
		WHITEBALANCE					  =     8,	/* INT16U */
		DIGITALZOOM						  =    10,	/* RATIONAL64S */
		CONVERTER						  =    11	/* INT16U */
	};
}
