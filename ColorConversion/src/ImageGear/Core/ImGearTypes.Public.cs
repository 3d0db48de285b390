using System;
using System.Drawing;

namespace ImageGear.Core
{
	/// <summary>
	/// The Obsolete attribute is declared with error set to false, so existing callers still
	/// compile and only get a warning. The numbering starts at 1, so a default-initialized field of
	/// this type (0) matches no named member.
	/// </summary>
	[Obsolete("ImGearLicenseType is internal enumeration which will be removed from the public API in a future release.", false)]
	public enum ImGearLicenseType {
	  /// <summary>
	  /// Values are explicit, so anything that stores or compares them as integers depends on 1, 2
	  /// and 3 staying fixed.
	  /// </summary>
	  EVALUATION = 1,
	  DEVELOPMENT = 2,
	  DEPLOYMENT = 3
	}

	/// <summary>
	/// Every member after ALL is numbered implicitly in declaration order (CORE is 1, ABIC is 2,
	/// and so on). Inserting or reordering a member renumbers everything after it, so new features
	/// belong at the end.
	/// </summary>
	internal enum ImGearLicenseFeature {
	  /// <summary>
	  /// Int32.MinValue keeps NONE apart from ALL (0) and from every implicitly numbered feature,
	  /// all of which are positive.
	  /// </summary>
	  NONE = System.Int32.MinValue,
	  /// <summary>
	  /// ALL is pinned to 0, so the implicit numbering of the members below starts at 1.
	  /// </summary>
	  ALL = 0,
	  CORE,
	  ABIC,
	  ART,
	  BARCODE_3_OF_9,
	  BARCODE_1D,
	  BARCODE_2D,
	  AUTOCAD,
	  HPGL,
	  DGN,
	  CGM,
	  IMAGE_CLEAN,
	  FLASHPIX,
	  JPEG2K,
	  LZW,
	  MED,
	  MULTIMEDIA,
	  OCR,
	  PDF,
	  SCAN,
	  LURA_W_READ,
	  LURA_W_WRITE,
	  LURA_D_READ,
	  LURA_D_WRITE,
	  JBIG2,
	  FORMATS,
	  PROCESSING,
	  DISPLAY,
	  TWAIN,
	  REC_OCR,
	  REC_ICR,
	  REC_OMR,
	  REC_BAR_BASIC,
	  REC_BAR_ADV,
	  ISIS,
	  ADV_DATA_SERVICES,
	  PROCESSING_ADV,
	  SVG,
	  FREQIP_FFTW,
	  HDPHOTO,
	  MEDC,
	  DWF,
	  U3D,
	  XPS,
	  EFFECTS,
	  FORMATS_ADV,
	  FORMATS_CCITT,
	  FORMATS_METADATA_DICOM,
	  FORMATS_JPEG,
	  FORMATS_META_EXIF,
	  FORMATS_META_IPTC,
	  FORMATS_META_XMP,
	  FORMATS_PNGIF,
	  FORMATS_PSD,
	  FORMATS_RAW,
	  FORMATS_TIFF,
	  FORMATS_WINDOWS,
	  METADATA_DICTIONARY,
	  ASP_NET,
	  FORMATS_COMMON,
	  FORMATS_VECTOR,
	  FORMATS_METADATA,
	  ASP_NET_ART,
	  REC_PLUS,
	  REC_OCR_ASIAN,
	  REC_PDF_XPS
	}
	/// <summary>
	/// Defines a collection of constants that specify the color spaces used for ImGear images.
	/// </summary>
	public enum ImGearColorSpaceIDs
	{
		/// <summary>
		/// The color space for the Image is unknown.
		/// </summary>
		NONE,
		/// <summary>
		/// The RGB color space.
		/// </summary>
		RGB,
		/// <summary>
		/// Grayscale color space.
		/// </summary>
		Grayscale,
		/// <summary>
		/// Grayscale Intensity color space.
		/// </summary>
		Indexed,
		/// <summary>
		/// Intensity Hue Saturation (IHS) transform of red-green-blue, using the arithmetic sum.
		/// </summary>
		IHS,
		/// <summary>
		/// Hue Lightness Saturation (HLS) transform of red-green-blue.
		/// </summary>
		HLS,
		/// <summary>
		/// Lightness, red-green opponents, yellow-blue opponents.
		/// </summary>
		LAB,
		/// <summary>
		/// Luminance, chrominance color space.
		/// </summary>
		YIQ,
		/// <summary>
		/// Cyan, magenta, yellow color space.
		/// </summary>
		CMY,
		/// <summary>
		/// Cyan, magenta, yellow, black color space.
		/// </summary>
		CMYK,
		/// <summary>
		/// A luminance and color-difference signal composed of "Y" (the luminance signal) minus the green signal, "Cb" (luminance minus blue), and "Cr" (luminance minus red).
		/// </summary>
		YCbCr,
		/// <summary>
		/// Y'UV color space is used in PAL and SECAM composite video standards.
		/// </summary>
		YUV,
		/// <summary>
		/// CIE XYZ color space (the TWAIN module's CIEXYZ pixel type); a new value, only its
		/// uniqueness matters.
		/// </summary>
		XYZ,
		/// <summary>
		/// High-gamma (2.2) RGB, which 131's effect table names. No source gives its value: a new one.
		/// </summary>
		CSID_HIGHG22_RGB,
		/// <summary>
		/// A bit mask that can be applied to ChannelGroupType to preserve the color space.
		/// </summary>
		ColorMask = 0x00FF,
		/// <summary>
		/// A flags mask that indicates the ImGearChannelGroups.ALPHA channel exists.
		/// </summary>
		Alpha = 0x0100,
		/// <summary>
		/// A flags mask indicates the pixels in an image contain pre-multiplied alpha.
		/// </summary>
		Palette = 0x0200,
		/// <summary>
		/// A flags mask that indicates the ImGearChannelGroups.EXTRA channel exists.
		/// </summary>
		Extra = 0x0400,
		/// <summary>
		/// RGB color space with alpha.
		/// </summary>
		RGBA = (Alpha|RGB),
		/// <summary>
		/// RGB color space with pre-multiplied alpha.
		/// </summary>
		RGBPA = (Palette|RGB),
		/// <summary>
		/// Grayscale color space with alpha.
		/// </summary>
		GyA = (Alpha|Grayscale),
		/// <summary>
		/// Grayscale color space with pre-multiplied alpha.
		/// </summary>
		GyPA = (Palette|Grayscale),
		/// <summary>
		/// Grayscale color space with pre-multiplied alpha and extra channels.
		/// </summary>
		GyPAEx = (Extra|Palette|Grayscale),
		/// <summary>
		/// RGB color space with alpha and extra channels.
		/// </summary>
		RGBAEx = (Extra|Alpha|RGB),
		/// <summary>
		/// RGB color space with pre-multiplied alpha and extra channels.
		/// </summary>
		RGBPAEx = (Extra|Palette|RGB),
		/// <summary>
		/// RGB color space with extra channels.
		/// </summary>
		RGBEx = (Extra|RGB),
		/// <summary>
		/// CMYK color space with extra channels.
		/// </summary>
		CMYKEx = (Extra|CMYK),

		/// <summary>
		/// The color space for the Image is unknown.
		/// </summary>
		Unknown = Extra,

		// Names the colour-conversion and display code uses for the members above.
		None = NONE,
		Null = NONE,
		I = Indexed,
		Gy = Grayscale,
		Lab = LAB,
		HSV = IHS,
		Y = YIQ,
		YCC = YCbCr,
		Luv = YUV,
		P = CMY,
		DIC = Extra,
		// Indexed colour with alpha (Truevision TGA's attributes type 4), formed as RGBA is from RGB.
		IndAlpha = (Alpha|Indexed)
	}

	/// <summary>
	/// Defines a collection of constants that specify the vendor ID for ImageGear's Spot Color support.
	/// </summary>
	public enum ImGearSpotColorVendorID {
		/// <summary>
		/// Vendor ID constant for the PANTONE color book.
		/// </summary>
		SynPantone			= 3,
		/// <summary>
		/// Vendor ID constant for the FOCLTONE color book.
		/// </summary>
		SynFocoltone		= 4,
		/// <summary>
		/// Vendor ID constant for the TRUMATCH color book.
		/// </summary>
		SynTrumatch			= 5,
		/// <summary>
		/// Vendor ID constant for the TOYO color book.
		/// </summary>
		SynToyo			   = 6,
		/// <summary>
		/// Vendor ID constant for the HKS color book.
		/// </summary>
		SynHKS				= 10,
		/// <summary>
		/// Vendor ID constant for the DIC color book.
		/// </summary>
		SynDIC				= 11,

		/// <summary>
		/// Vendor ID constant for the ANPA color book.
		/// </summary>
		ANPA                = 3000,
		/// <summary>
		/// Vendor ID constant for the Focoltone color book.
		/// </summary>
		Focoltone           = 3001,
		/// <summary>
		/// Vendor ID constant for the PantoneCoated color book.
		/// </summary>
		PantoneCoated       = 3002,
		/// <summary>
		/// Vendor ID constant for the PantoneProcess color book.
		/// </summary>
		PantoneProcess      = 3003,
		/// <summary>
		/// Vendor ID constant for the PantoneProSlim color book.
		/// </summary>
		PantoneProSlim      = 3004,
		/// <summary>
		/// Vendor ID constant for the PantoneUncoated color book.
		/// </summary>
		PantoneUncoated     = 3005,
		/// <summary>
		/// Vendor ID constant for the Toyo color book.
		/// </summary>
		Toyo                = 3006,
		/// <summary>
		/// Vendor ID constant for the Trumatch color book.
		/// </summary>
		Trumatch            = 3007,
		/// <summary>
		/// Vendor ID constant for the HKSE color book.
		/// </summary>
		HKSE                = 3008,
		/// <summary>
		/// Vendor ID constant for the HKSK color book.
		/// </summary>
		HKSK                = 3009,
		/// <summary>
		/// Vendor ID constant for the HKSN color book.
		/// </summary>
		HKSN                = 3010,
		/// <summary>
		/// Vendor ID constant for the HKSZ color book.
		/// </summary>
		HKSZ                = 3011,
		/// <summary>
		/// Vendor ID constant for the DIC color book.
		/// </summary>
		DIC                 = 3012,
		/// <summary>
		/// Vendor ID constant for the PantoneMatte color book.
		/// </summary>
		PantoneMatte        = 3013,
		/// <summary>
		/// Vendor ID constant for the PantonePastelCoated color book.
		/// </summary>
		PantonePastelCoated = 3020,
		/// <summary>
		/// Vendor ID constant for the PantonePastelUncoated color book.
		/// </summary>
		PantonePastelUncoated = 3021,
		/// <summary>
		/// Vendor ID constant for the PantoneMetallic color book.
		/// </summary>
		PantoneMetallic     = 3022,
		/// <summary>
		/// Vendor ID constant for the HKSEProcess color book.
		/// </summary>
		HKSEProcess         = 3024,
		/// <summary>
		/// Vendor ID constant for the HKSKProcess color book.
		/// </summary>
		HKSKProcess         = 3025,
		/// <summary>
		/// Vendor ID constant for the HKSNProcess color book.
		/// </summary>
		HKSNProcess         = 3026,
		/// <summary>
		/// Vendor ID constant for the HKSZProcess color book.
		/// </summary>
		HKSZProcess         = 3027,
		/// <summary>
		/// Vendor ID constant for the PantoneProSlimEuro color book.
		/// </summary>
		PantoneProSlimEuro = 3028,
		/// <summary>
		/// Vendor ID constant for the PantoneProcessUncoated color book.
		/// </summary>
		PantoneProcessUncoated = 3029,
		/// <summary>
		/// Vendor ID constant for a user defined color book.
		/// </summary>
		UserColorBook       = 3100
	}

	/// <summary>
	/// Identifies the type of extra channel found in an Image's extra channel set. 
	/// </summary>
	public enum ImGearExtraChannelType {
		/// <summary>
		/// The channel set contains an unknown type.
		/// </summary>
		Unknown = 0,
		/// <summary>
		/// The channel set contains a mask channel.
		/// </summary>
		Mask = 1,
		/// <summary>
		/// The channel set contains a spot color channel.
		/// </summary>
		Spot = 2
	}

	/// <summary>
	/// Defines the resolution units of an image.
	/// </summary>
	public enum ImGearResolutionUnits
	{
		/// <summary>
		/// No units. The resolution values are ratios.
		/// </summary>
		NO_ABS, 
		/// <summary>
		/// The resolution units are meters.
		/// </summary>
		METERS, 
		/// <summary>
		/// The resolution units are inches.
		/// </summary>
		INCHES,
		/// <summary>
		/// The resolution units are centimeters.
		/// </summary>
		CENTIMETERS, 
		/// <summary>
		/// The resolution units are one tenth of an inch.
		/// </summary>
		TEN_INCHES, 
		/// <summary>
		/// The resolution units are one tenth of a centimeter.
		/// </summary>
		TEN_CENTIMETERS,
		// Named by 187's TIFF reader (new values, only uniqueness matters).
		FOOT,
		MILLIMETER
	};

	/// <summary>
	/// Defines the channels contained by an image.
	/// </summary>
	public enum ImGearChannelGroups {
		/// <summary>
		/// Only the color channels contained by an image.
		/// </summary>
		COLOR,
		/// <summary>
		/// Only the alpha channel contained by an image.
		/// </summary>
		ALPHA,
		/// <summary>
		/// Only the extra channels contained by an image.
		/// </summary>
		EXTRA,
		/// <summary>
		/// Only the color and alpha channels contained by an image.
		/// </summary>
		COLOR_ALPHA,
		/// <summary>
		/// Only the alpha an extra channels contained by an image.
		/// </summary>
		ALPHA_EXTRA,
		/// <summary>
		/// All of the channels contained by an image.
		/// </summary>
		ALL
	}

	/// <summary>
	/// Identifies the direction in an image to flip.
	/// </summary>
	public enum ImGearFlipModes {
		/// <summary>
		/// The image is flipped horizontally.
		/// </summary>
		HORIZONTAL,
		/// <summary>
		/// The image is flipped vertically.
		/// </summary>
		VERTICAL,
		FLIP_HORIZONTAL = HORIZONTAL
	};

	/// <summary>
	/// Identifies the error codes used by the core ImageGear library.
	/// </summary>
	public enum ImGearErrorCodes
	{
		/// <summary>
		/// The specified operation has succeeded with no errors.
		/// </summary>
		SUCCESS,
		/// <summary>
		/// The copy of the product that is being used has not been licensed for the 
		/// specified operation.
		/// </summary>
		NOT_LICENSED,
		/// <summary>
		/// The specified operation is not yet available.
		/// </summary>
		NOT_IMPLEMENTED_YET,
		/// <summary>
		/// A passed-in parameter has an unexpected value, and the operation can not continue.
		/// </summary>
		PARAMETER_HAS_INVALID_VALUE,
		/// <summary>
		/// An unexpected type has been passed in and the operation can not continue.
		/// </summary>
		INVALID_TYPE,
		/// <summary>
		/// Conflicting values have been passed in and the operation can not continue.
		/// </summary>
		VALUES_ARE_INCOMPATIBLE,
		/// <summary>
		/// The object that has been passed to the operation is already owned by 
		/// another object, but the method has no force property to steal it from
		/// the current owner.
		/// </summary>
	    OWNER_ALREADY_ASSIGNED,
		/// <summary>
		/// The object does not have an owner.
		/// </summary>
	    OWNER_NOT_ASSIGNED,
		/// <summary>
		/// A circular reference was found in the data while performing the operation.
		/// </summary>
		CYCLIC_REFERENCE,
		/// <summary>
		/// The selected bit count for the format is not suppported by ImageGear's 
		/// implementation of the format.
		/// </summary>
		INVALID_BITCOUNT_FOR_FORMAT,
		/// <summary>
		/// The file is corrupt.  It appears to be the correct format, but the data 
		/// is corrupt and ImageGear can not read it.
		/// </summary>
		INVALID_HEADER_FOR_FORMAT,
		/// <summary>
		/// The image format does not allow the resolution of the image to have only
		/// a numerator or denominator with a value of 0.
		/// </summary>
		INVALID_RESOLUTION_VALUE_FOR_FORMAT,
		/// <summary>
		/// ImageGear could not detect the format of the file.  The file is likely corrupt.
		/// </summary>
		CANT_DETECT_FORMAT,
		/// <summary>
		/// ImageGear could not find an object of the type specified.  For example, if the 
		/// format to detect is passed into ImGearFormats.Detect, and the format has not 
		/// been added yet, this error code is returned.
		/// </summary>
		CANT_FIND_FORMAT,
		/// <summary>
		/// The code attempted to add a format to another object, but the object already has that format defined.
		/// </summary>
		FORMAT_ALREADY_ADDED,
		/// <summary>
		/// The compression type specified in the image is not valid for the specified format.
		/// </summary>
		INVALID_COMPRESSION,
		/// <summary>
		/// When loading an image, the index of the page is less than 0 or greater than the number of pages.
		/// </summary>
		PAGE_NOT_PRESENT,
		/// <summary>
		/// When loading an image, the XY-value of the tile is outside the boundaries of the image.
		/// </summary>
		TILE_NOT_PRESENT,
		/// <summary>
		/// ImageGear can not read the pixel data of the image because it is corrupt.
		/// </summary>
		CANT_READ_PIXELS,
		/// <summary>
		/// The dimensions of the image are not valid.
		/// </summary>
		INVALID_IMAGE_DIMENSIONS,
		/// <summary>
		/// The dimensions of the tile are not valid.
		/// </summary>
		INVALID_IMAGE_TILE_DIMENSIONS,
		/// <summary>
		/// The specified format does not allow the image to be saved.  Often this is 
		/// because the specified image is not in a format supported by the writer for
		/// the specified format.
		/// </summary>
		CANT_SAVE_FORMAT,
		/// <summary>
		/// The data is corrupt so it can not be interpreted.
		/// </summary>
		INVALID_COMPRESSED_DATA,
		/// <summary>
		/// The data stream is not complete.
		/// </summary>
		DATA_STREAM_INCOMPLETE,
		/// <summary>
		/// When reading an image that uses a look up table, the look up table is invalid.
		/// </summary>
		INVALID_LOOK_UP_TABLE,
		/// <summary>
		/// A caller has requested the thumbnail of an image that does not contain a thumbnail.
		/// </summary>
		THUMBNAIL_NOT_PRESENT,
		/// <summary>
		/// An IP function that is designed to work on i-dib was passed some other type of image.
		/// </summary>
		IP_FUNCTION_NOT_APPLICABLE_TO_DIB,
		/// <summary>
		/// A problem has occurred in the PDF library.
		/// </summary>
		PDF_FAILURE,
		/// <summary>
		/// A problem has occurred in the JPEG 2000 library.
		/// </summary>
		JPEG2K_FAILURE,
		/// <summary>
		/// A problem has occurred in the TWAIN library.
		/// </summary>
		TWAIN_FAILURE,
		/// <summary>
		/// The user has canceled a TWAIN operation through the GUI.
		/// </summary>
		TWAIN_OPERATION_CANCELED,
		/// <summary>
		/// The user has canceled a TWAIN operation by responding to an HWND_EVENT 
		/// notification.
		/// </summary>
		TWAIN_OPERATION_CANCELED_BY_EVENT,
		/// <summary>
		/// A problem was detected by the recognition library (not called specifically 
		/// (OCR) due to disambiguities with OLE Automation).
		/// </summary>
		REC_FAILURE,
		/// <summary>
		/// Engine-specific recognition error has occurred
		/// </summary>
		REC_ENGINE_FAILURE,
		/// <summary>
		/// The recognition cannot be performed because the image has 0 resolution.
		///</summary>
		REC_ZERO_RESOLUTION,
		/// <summary>
		/// From here on the members have no documentation but keep the implicit sequence. Their
		/// numeric values depend on every member above them, so new codes should be added at the
		/// end.
		/// </summary>
		INTERNAL_FAILURE,
		CANT_READ_PROFILE,
		PROFILE_CONVERSION_FAILED,
		WRONG_METADATA_FORMAT,
		CANT_LOAD_LIBRARY,
		REQUIRE_8BIT_GRAYSCALE_1CHANNEL,
		REQUIRE_8_16_32BIT_GRAYSCALE_1CHANNEL,
		INVALID_COMPLEX_OBJECT,
		FFTW_NOT_INITIALIZED,
        SPOT_COLOR_IS_UNKNOWN,
        CANT_ADD_COLOR_TO_COLORBOOK,
        CANT_CREATE_COLORBOOK,
        MEDC_FAILURE,
        // Named by 060 (insurance card images): a toolkit call that finds no connection present.
        IG_ERROR_NO_CONNECTION_PRESENT,
        // Named by 094 (person photo): the error for a toolkit licence that has run out.
        IMG_ERR_LICENSE_EXPIRED,
        // Named by the TWAIN module (189/182): a null argument, a native block that cannot be
        // locked, an item index outside a capability container.
        NULL_POINTER,
        OUTOFMEMORY,
        INDEX_OUT_OF_RANGE,
        // Named by 254 (JPEG 2000): an XMP block that cannot be parsed, raised as a warning.
        PARSE_XMP_METADATA_CORRUPTED,
        // Named by the annotation module (160): an ART stream or file whose user data cannot be written or
        // read, and a mark of an unknown type (raised as warnings).
        INCOMPATIBLEARTSTREAM,
        INCOMPATIBLEARTFILE,
        ARTUnrecognizedMarkType,
        // Named by the annotation module (266): a secured operation that the access rights do not permit.
        ERROR_ART_NO_ACCESS,
        // Named by 187 (common formats): a metadata node asked for is not there.
        NOT_FOUND,
        // Named by 025 (scanner): a scanner that is not ready. The TWAIN module reports device conditions as
        // TWAIN_FAILURE, so nothing raises it; a new value, only uniqueness matters.
        ScannerNotReady,
        // Named by the Office add-on (186): an edit that its document pages do not support, a page whose
        // document was laid out again, and a pagination that failed.
        UnsupportedModel,
        ImGearErrorVectorPageObsolete,
        ImGearErrorWordDocPaginationError,
        // Named by the PDF add-on (065/127): the engine could not open a document, and an
        // operation that the document's permissions refuse.
        FILE_OPEN_FAILED,
        OPERATION_NOT_PERMITTED,
        // Named by the recognition add-on (015): a user-dictionary call made before the dictionary is open.
        INVALID_OPERATION

    };

	/// <summary>
	/// With no explicit values, ColorIndicatesSelectedArea is 0 and is the default for an
	/// uninitialized field.
	/// </summary>
	public enum ImGearMaskChannelModes {
		ColorIndicatesSelectedArea,
		ColorIndicatesMaskedArea,
		// Named by 187's TIFF codec for unassociated and associated extra channels (new values,
		// only uniqueness matters).
		NOASSOC,
		ASSOCIATED
	};

	/// <summary>
	/// Identifies the face of an image that is the "top" of an image.
	/// </summary>
	public enum ImGearOrientationModes
	{
		/// <summary>
		/// The top of the image is the top of the image and the first scanline resides at the top left of the image.
		/// </summary>
		TOP_LEFT = 1,
		/// <summary>
		/// The top of the image is the top of the image and the first scanline resides at the top right of the image.
		/// </summary>
		TOP_RIGHT,
		/// <summary>
		/// The top of the image is the bottom of the image and the first scanline resides at the bottom right of the image.
		/// </summary>
		BOTTOM_RIGHT,
		/// <summary>
		/// The top of the image is the bottom of the image and the first scanline resides at the bottom left of the image. 
		/// </summary>
		BOTTOM_LEFT,
		/// <summary>
		/// The top of the image is the left of the image and the first scanline resides at the top of the image. 
		/// </summary>
		LEFT_TOP,
		/// <summary>
		/// The top of the image is the right of the image and the first scanline resides at the top of the image.
		/// </summary>
		RIGHT_TOP,
		/// <summary>
		/// The top of the image is the right of the image and the first scanline resides at the bottom of the image.
		/// </summary>
		RIGHT_BOTTOM,
		/// <summary>
		/// The top of the image is the left of the image and the first scanline resides at the bottom of the image.
		/// </summary>
		LEFT_BOTTOM
	};

	/// <summary>
	/// Identifies the rendering intent the's used by the IGW_DEVICE_COLOR profile to perform
	/// a color space conversion.
	/// </summary>
	public enum ImGearRenderingIntents
	{
		/// <summary>
		/// Values are pinned to 0 through 3 explicitly, so reordering the names does not change the
		/// stored numbers.
		/// </summary>
		PERCEPTUAL = 0,
		RELATIVE_COLORIMETRIC = 1,
		SATURATION = 2,
		ABSOLUTE_COLORIMETRIC = 3
	};

	/// <summary>
	/// Identifies the amount of clock-wise rotation.
	/// </summary>
	public enum ImGearRotationValues {
		/// <summary>
		/// No rotation.
		/// </summary>
		VALUE_0, 
		/// <summary>
		/// 90 degrees of rotation.
		/// </summary>
		VALUE_90, 
		/// <summary>
		/// 180 degrees of rotation
		/// </summary>
		VALUE_180, 
		/// <summary>
		/// 270 degrees of rotation.
		/// </summary>
		VALUE_270
	};
    
    /// <summary>
    /// Both dimensions are plain signed ints. The interface itself does not rule out zero or
    /// negative sizes.
    /// </summary>
    public interface IImGearSize
    {
        int Width { get; set; }
        int Height { get; set; }
        // The names the display and the codecs use for Width and Height.
        int cX { get; set; }
        int cY { get; set; }
    }

    /// <summary>
    /// Coordinates are signed ints, so points to the left of or above the origin can be
    /// represented.
    /// </summary>
    public interface IImGearPoint {
        int X { get; set; }
        int Y { get; set; }

        /// <summary>
        /// Shifts the point by the two deltas. A negative delta moves it left or up.
        /// </summary>
        void Offset(int offsetX, int offsetY);
    }

    /// <summary>
    /// Each channel is one byte, 0 to 255.
    /// </summary>
    public interface IImGearRGBQuad {
        byte Red { get; set; }
        byte Green { get; set; }
        byte Blue { get; set; }
        /// <summary>
        /// Reserved fills out the fourth byte of the quad.
        /// </summary>
        byte Reserved { get; set; }
    }
    
	/// <summary>
	/// Identifies a rectangle and provides some operations.
	/// </summary>
    public interface IImGearRectangle : IImGearShape {
        /// <summary>
        /// Edges are given as coordinates, and Width and Height are read-only, so the size can only
        /// change by moving an edge.
        /// </summary>
        int Left { get; set; }
        int Top { get; set; }
        int Right { get; set; }
        int Bottom { get; set; }

        /// <summary>
        /// Read-only: derived from the edges rather than stored on their own.
        /// </summary>
        int Width { get; }
        int Height { get; }
        /// <summary>
        /// A rectangle can be built with its edges in an order that IsWellFormed rejects, so
        /// callers that need a valid rectangle should check it before use.
        /// </summary>
        bool IsWellFormed();
        bool IsEmpty();
        void Empty();
        void Offset(int offsetX, int offsetY);
        /// <summary>
        /// Returns a bool rather than a new rectangle, so callers can tell whether the two
        /// rectangles overlapped.
        /// </summary>
        bool Intersect(IImGearRectangle rect);
        void CopyFrom(IImGearRectangle rect);
        bool Contains(IImGearPoint point);
        /// <summary>
        /// Takes a point, not a rectangle, so a bounding area can be grown one point at a time.
        /// </summary>
        void Join(IImGearPoint point);
    }

    /// <summary>
    /// This shape is described by two corner points and a radius, not by four edge values as
    /// IImGearRectangle is.
    /// </summary>
    public interface IImGearRoundedRectangle : IImGearShape {
        ImGearPoint LeftTop { get; set; }
        ImGearPoint RightBottom { get; set; }
        /// <summary>
        /// The corner radius is an int in the same units as the corner coordinates.
        /// </summary>
        int Radius { get; set; }
    }

	/// <summary>
	/// Identifies the resolution of an image.
	/// </summary>
	public interface IImGearResolution
	{
		/// <summary>
		/// The x-numerator of the image.
		/// </summary>
		int XNumerator { get; set; }

		/// <summary>
		/// The x-denominator of the image.
		/// </summary>
		int XDenominator { get; set; }

		/// <summary>
		/// The y-numerator of the image.
		/// </summary>
		int YNumerator { get; set; }

		/// <summary>
		/// The y-denominator of the image.
		/// </summary>
		int YDenominator { get; set; }

		/// <summary>
		/// The units of the values for the numerator and denominator on the x- and y-axises.
		/// </summary>
		ImGearResolutionUnits Units { get; set; }

		/// <summary>
		/// Converts image resolution values from one unit of measure to another.
		/// </summary>
		/// <param name="newUnits">The unit of measure to change into.</param>
		void ConvertUnits(ImGearResolutionUnits newUnits);
	}

	/// <summary>
	/// Represents a method that receives a warning raised during an operation.
	/// </summary>
	public delegate void ImGearAddWarning(ImGearWarning warning);
}
