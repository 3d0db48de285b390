/// ==========================================================
/// Description :This file defines all ENUM types
/// developed for .NET devlopers needed for Tiff support
/// ===========================================================

using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ImageGear.Formats.TIF
{
	/// <summary>
	/// Defines the FillOrder values defined64 by the TIFF specification.
	/// </summary>
	/// <remarks>
	///  The FillOrder value is 266 in a TIFF file, and its default value is 1.
	///  F3.4 TIFF FillOrder enumeration Values
	///  
	///  Enumeration Value	Description
	///  -----------------	--------------------------------------------
	///  MostSignificantBit	The pixels are arranged within a byte such 
	///						that pixels with lower column values in the 
	///						high order bits of the byte
	///  LeastSignificantBit	The pixels are arranged within a byte such 
	///						that pixels with lower column values in the 
	///						low order bits of the byte.
	/// </remarks>
	/// <seealso cref="ImGearTIFInfo"/>
	public enum ImGearTIFFFillOrder
	{
		/// <summary>
		/// The pixels are arranged within a byte such that pixels with lower column values in the high order bits of the byte
		/// </summary>
		MostSignificantBitFirst		= 1,

		/// <summary>
		///The pixels are arranged within a byte such that pixels with lower column values in the low order bits of the byte.
		/// </summary>
		LeastSignificantBitFirst	= 2
	}
	

	/// <summary>
	/// A general indication of the kind of data contained in this subfile. Currently  
	/// five values of NewSubFileType are defined; all are powers of two, allowing for the future definition of new kinds
	/// of subfiles.
	/// </summary>
	/// <remarks>
	///  The NewSubFileType value is 254 in a TIFF file, and its default value is 0.
	///  T3.1 NewSubFileType Option Value
	/// 
	///  Tiff.h DEFINE	Value(Ind)	Value(Dec)  Description
	/// ---------------	----------	----------  ---------------------------
	///  Thumbnail		Bit0		1			This subfile is a reduced-resolution
	///											version of another full-resolution
	///											image in this TIFF file
	///  PageOfMultipage Bit1		2			This subfile is a single page from a multipage
	///											image
	///  Alpha           Bit2		4			This subfile contains an alpha mask for another
	///											image in the same TIFF file.
	/// </remarks>
	public enum ImGearTIFFNewSubFileTypeMasks
	{
		/// <summary>
		/// This file is a reduced resolution version of another full-resolution image in this TIFF file
		/// </summary>
		Thumbnail				= 1,

		/// <summary>
		/// This file is a single page from a multipage image
		/// </summary>
		PageOfMultipageImage	= 2,

		/// <summary>
		/// This file contains an alpha mask for another image in the same TIFF file.
		/// </summary>
		Alpha					= 4
	}


	/// <summary>
	/// Defines the PlanarConfiguration values defined64 by the TIFF specification.
	/// </summary>
	/// <remarks>
	///  The PlanarConfiguration value is 284 in a TIFF file, and its default value is defined64 by the TIFF user.
	///  F2.24: PlanarConfiguration Values for TIFF Files
	///  
	///  Enumeration Value Description
	///  ----------------- --------------------------------------------
	///  Planar				Bands are stored in separate component planes
	///  Chunky				Bands are interleaved within a single data stream				
	///  
	///  See the TIFF 6 specification for additional information.
	/// </remarks>
	public enum ImGearTIFFPlanarConfig
	{
		/// <summary>
		/// Bands stored in separate component planes
		/// </summary>
		Planar	= 2,

		/// <summary>
		/// Bands interleaved within a single data stream
		/// </summary>
		Chunky	= 1
	}

	
	/// <summary>
	/// Defines the value returned by the SubFileType tag in a TIFF file. 
	/// This value defines what the current page of a TIFF file contains.
	/// </summary>
	/// <remarks>
	/// This enumeration identifies the contents of a page of a TIFF document. The original TIFF specification
	/// defines "semi-private" SubFileType values. You can use any values in excess of 3 to create your own "private" revisions to he TIFF specification.
	/// </remarks>	
	public enum ImGearTIFFSubFileType
	{
		/// <summary>
		/// This is the SubFileType value returned by TIFFs that do not set the SubFileType value. You should understand that some very old
		///  TIFFs (such as ones created by Display Write III ported from IBM-PCs or some of those created by TIFFSplit) do not set this parameter
		///  at all. In that case, ImageGear assumes this default value.
		/// </summary>
		FullResolutionImage		= 1,

		/// <summary>
		/// The TIFF 6 specification defines the thumbnail value as a reduced-resolution version of another full-resolution image in a TIFF file.
		/// </summary>
		Thumbnail				= 2,
 
		/// <summary>
		/// TIFF 6 defines multi-page images. In this case, a multi-page file will contain mutliple pages, only one of which can be the full-resolution image,
		/// however; other pages could be low-resolution versions of the same image, different data all together, or just about anything.
		/// </summary>
		PageOfMultipageImage	= 3,
	 }


	/// <summary>
	/// Defines the Orientation values defined64 by the TIFF specification.
	/// </summary>
	/// <remarks>
	///  The Orientation value is 274 in a TIFF file, and its default value is 1.
	///  F3.5: ImGearTIFFOrientation Values for TIFF Files
	///  
	///  Value	Description
	///  -----	-----------------------------------------------
	///  TopLeft			The 0th row represents the visual top of 
	///					the image, and the 0th column represents the 
	///					visual left-hand side.
	///  TopRight			The 0th row represents the visual top of the 
	///					image, and the 0th column represents the visual 
	///					right-hand side.
	///  BottomRight		The 0th row represents the visual bottom of the 
	///					image, and the 0th column represents the visual 
	///					right-hand side.
	///  BottomLeft			The 0th row represents the visual bottom of the
	///					image, and the 0th column represents the visual
	///					left-hand side.
	///  LeftTop			The 0th row represents the visual left-hand side 
	///					of the image, and the 0th column represents the 
	///					visual top.
	///  RightTop			The 0th row represents the visual right-hand 
	///					side of the image, and the 0th column represents the 
	///					visual top.
	///  RightBottom		The 0th row represents the visual right-hand side 
	///					of the image, and the 0th column represents the 
	///					visual bottom.
	///  LeftBottom			The 0th row represents the visual left-hand side 
	///					of the image, and the 0th column represents the 
	///					visual bottom.
	///  
	/// Use this enum to set the "Orientation" tag value of a TIFF file.
	/// </remarks>
	public enum ImGearTIFFOrientation
	{
		/// <summary>
		/// The 0th row represents the visual top of the image, and the 0th column represents the visual left-hand side.
		/// </summary>
		TopLeft		= 1,
	
		/// <summary>
		/// The 0th row represents the visual top of the image, and the 0th column represents the visual right-hand side.
		/// </summary>
		TopRight	= 2,

		/// <summary>
		/// The 0th row represents the  visual bottom of the image, and the 0th column represents the visual right-hand side.
		/// </summary>
		BottomRight	= 3,

		/// <summary>
		/// The 0th row represents the  visual bottom of the image, and the 0th column represents the visual left-hand side.
		/// </summary>
		BottomLeft	= 4,

		/// <summary>
		/// The 0th row represents the  visual left-hand side of the image, and the 0th column represents the visual top.
		/// </summary>
		LeftTop		= 5,

		/// <summary>
		/// The 0th row represents the visual right-hand side of the image, and the 0th column represents the visual top.
		/// </summary>
		RightTop	= 6,
	
		/// <summary>
		/// The 0th row represents the visual right-hand side of the image, and the 0th column represents the visual bottom.
		/// </summary>
		RightBottom = 7,

		/// <summary>
		/// The 0th row represents the  visual left-hand side of the image, and the 0th column represents the visual bottom.
		/// </summary>
		LeftBottom	= 8
	}


	/// <summary>
	/// Defines the PhotometricInterpretation values defined64 by the TIFF specification.
	/// </summary>
	/// <remarks>
	/// The PhotometricInterpretation value is 262 in a TIFF file, and its default value is defined64 by the TIFF user.
	///	F2.4: ImGearTIFFPhotoInterpretation Values for TIFF Files
	///  Enumeration Value		Description						
	///  -----------------		--------------------------------
	///   W/B0					There is no support in ImageGear
	///							for TIFFs with this PhotometricInterpretation value
	///   B/W0					There is no support in ImageGear
	///							for TIFFs with this PhotometricInterpretation value
	///   RGB					An RGB-ordered primary color visual.
	///   Palette				A palette color visual with an associated palette.
	///   Transparency			A monochrome visual with transparency mask.
	///   CMYK					A CMYK-ordered visual (without any associated colorspace).
	///   YCbCr					A YCbCr visual.
	///   CIELab				A CIELab visual
	///   ICCCIELab				There is no support in ImageGear
	///							for TIFFs with this PhotometricInterpretation value
	///   CFA					Color Filtered Array Visual
	/// </remarks>
	public enum ImGearTIFFPhotoInterpretation
	{
		/// <summary>
		/// There is no support in ImageGear for TIFFS with this PhotometricInterpretation value
		/// </summary>
		Whitezero = 0,

		/// <summary>
		/// There is no support in ImageGear for TIFFS with this PhotometricInterpretation value
		/// </summary>
		Blackzero = 1,

		/// <summary>
		/// Indicates that the photometric interpretation in the TIFF file is an RGB-ordered primary color visual
		/// </summary>
		RGB = 2,

		/// <summary>
		/// Indicates that the photometric interpretation in the TIFF file is a color palette with an associated palette
		/// </summary>
		Palette = 3,

		/// <summary>
		/// Indicates that the photometric interpretation in the TIFF file is a monochrome visual with transparency mask
		/// </summary>
		Transparency = 4,

		/// <summary>
		/// Indicates that the photometric interpretation in the TIFF file is a CMYK-ordered visual (without associated colorspace) 
		/// </summary>
		CMYK = 5,

		/// <summary>
		/// Indicates that the photometric interpretation in the TIFF file is a YCbCr visual
		/// </summary>
		YCbCb = 6,

		/// <summary>
		/// Indicates that the photometric interpretation in the TIFF file is a CIELab visual
		/// </summary>
		CIELab = 8,

		/// <summary>
		/// There is no support in ImageGear for TIFFS with this PhotometricInterpretation value
		/// </summary>
		ICC_CIELab = 9,

		/// <summary>
		/// Indicates that the photometric interpretation in the TIFF file is a Color Filtered Array visual
		/// </summary>
		CFA = 0x8023
	};


	/// <summary>
	/// Defines the ResolutionUnit vaues defined64 by the TIFF specification.	
	/// </summary>
	/// <remarks>
	/// The ResolutionUnit value is 296 in a TIFF file, and its default value is 2.
	/// F1.30 ImGearTIFFResolutionUnit  Values for TIFF Files
	/// 
	/// Enumeration Value				Description								
	/// -----------------				--------------------------------			
	/// NoAbsoluteUnit					There is no meaningful absolute unit.
	/// Inch							The unit is inch.
	/// Centimeter						The unit is centimeter.
	/// </remarks>
	public enum ImGearTIFFResolutionUnit
	{
		/// <summary>
		/// There is no meaningful absolute unit
		/// </summary>
		NoAbsoluteUnit = 1,

		/// <summary>
		/// The unit is inch
		/// </summary>
		Inch = 2,

		/// <summary>
		/// The unit is centimeter
		/// </summary>
		Centimeter = 3
	}

	/// <summary>
	/// Defines the Compression values defined64 by the TIFF specification.
	/// </summary>
	/// <remarks>
	///  The Compression value is 259 in a TIFF file, and its default value is 1.
	///  F2.26: Compression Values for TIFF Files
	///  
	///  Enumeration Value	 Description
	///  ----------------- --------------------------------------------
	///  Uncompressed				Indicates that the data is raw, uncompressed data, which ImageGear will encode and
	///								decode by converting bitonal data to bilevel, as in the case of BMP.
	///  CCITT_1D					Indicates that the data is encoded using CCITT 1D encoding.
	///  GROUP_3						Indicates that the data is encoded by the Algorithm described in
	///								CCITT T.4 (One-Dimensional coding)
	///  GROUP_4						Indicates that the data is encoded by the Algorithm described in
	///								CCITT T.6 (two-Dimensional)
	///  LZW						Indicates that the data is encoded by lzw compression.
	///  JPEG						Indicates that the data is encoded by the algorithms described in the JPEG compression standard.
	///  JPEG_2						Indicate the value that the JPEG compression is not supported	
	///  Deflate					Indicates that the data is encoded by Deflate compression. This value is known
	///								only to Unix libraries.
	///  DeflateObsolete			Indicates that the data is encoded by Deflate compression. This value is known
	///								only by Windows/NT libraries.
	///  Thunderscan				Indicates that the data is encoded by the ThunderScan special run-length encoding 
	///								
	///  Packbits					Indicates that the data is encoded by PackBits compression, a byte-oriented compression utility.
	///  ABIC_Concatenated			Indicates that the data is encoded by the concatenated, mixed-mode encoding scheme, 
	///								a two-in-one color and bitonal encoder and decoder.
	///  ABIC_BW					Indicates that the data is encoded by the bitonal-only version of the mixed-mode code
	///								scheme described in the ABIC TIFF Compression 6 specification.
	///  ABIC_IOCA					Indicates that the data is encoded by the Mixed Raster Content encoding scheme, 
	///								also known as IOCA encoding.
	///  ABIC_GRAY					Indicates that the data is encoded by the grayscale-only version of the mixed-mode
	///								code scheme described in the ABIC TIFF Compression 6 specification.
	///  JBIG						Indicates that the data is encoded by the algorithms described in the 
	///								JBIG compression standard.
	///  
	///  See the TIFF 6 specification for additional informiation.
	/// </remarks>
	public enum ImGearTIFFCompression
	{
		/// <summary>
		/// Indicates that the data is raw, uncompressed data, which ImageGear will encode and decode by converting bilevel data to bitonal, as in the case of BMP.
		/// </summary>
		Uncompressed				= 1,

		/// <summary>
		/// Indicates that the data is encoded using CCITT 1D encoding.
		/// </summary>
		CCITT_1D					= 2,
		GROUP_3						= 3,
		GROUP_4						= 4,
		LZW							= 5,
		JPEG						= 6,
		JPEG_2						= 7,
		Deflate						= 8,
		DeflateObsolete				= 32946,
		Packbits					= 32773,
		Thunderscan					= 32809,
		ABIC_Concatenated			= 32010,
		ABIC_BW						= 32776,
		ABIC_IOCA					= 32777,
		ABIC_GRAY					= 32778,
		JBIG						= 32780
	}


	/// <summary>
	/// Defines the Predictor values as defined by the TIFF specification.	
	/// </summary>
	/// <remarks>
	/// <para>The Predictor value is defined by the user in a TIFF file, and its default value is 1.</para>
	///	<para>F2.28: Predictor Values for TIFF Files</para>
	///	 Enumeration Value	Description
	///-----------------	--------------------------------------------
	///  None				No prediction 
	///  horzDifferencing	Horizontal Differencing
	/// </remarks>
	public enum ImGearTIFFPredictorType
	{
		/// <summary>
		/// No prediction
		/// </summary>
		NONE		= 1,

		/// <summary>
		/// Horizontal Differencing
		/// </summary>
		HORIZ_DIFF	= 2
	}


	/// <summary>
	/// Defines the BitonalPaletteMode values defined64 by the TIFF specification.
	/// </summary>
	/// <remarks>
	///  <para>The BitonalPaletteMode value is defined64 by the user in a TIFF file, and its default value is 0.</para>
	/// <para>F2.26: TIFF BitonalPaletteMode Enumeration Values</para>
	///  Enumeration Value	 Description
	///  ----------------- --------------------------------------------
	///  LEGACY				Continue with the older mapping of Transparency   
	///  KEEP_AS_IS			Keep the raw palette with white = 1, black = 0 and map as the normal behavior   
	///  FIX				Keep the raw palette with black = 1, white = 0 and map as Transparency    
	/// </remarks>
	public enum ImGearTIFFBitonalPaletteMode
	{
		/// <summary>
		/// Continue with the older mapping of Transparency for bitonal "Palette" images
		/// </summary>
		LEGACY		= 0,

		/// <summary>
		/// Keep the raw palette with black = 0, white = 1 and map as black and white images
		/// </summary>
		KEEP_AS_IS	= 1,

		/// <summary>
		/// Keep the raw palette with black = 1, white = 0 and map as Transparency
		/// </summary>
		FIX			= 2
	}
}
