using App.Metadata;
using ImageGear.Core;
using ImageGear.Formats;

namespace App.Core
{
	/// <summary>
	/// Identifies a BMP variant; no caller names a value.
	/// </summary>
	internal enum IGBMPFormatIDs
	{
	}

	internal partial class BmpFormat
	{
		/// <summary>
		/// Reads the pixels of a page with the layout its header gives.
		/// </summary>
		public delegate void PixelDecoder(ImGearRasterPage page, EndianStream stream, BmpPageHeader header);

		/// <summary>
		/// The file header (BITMAPFILEHEADER).
		/// </summary>
		public struct BITMAPFILEHEADER
		{
			public short bfType;
			public int bfSize;
			public short bfReserved1;
			public short bfReserved2;
			public int bfOffBits;
		}

		/// <summary>
		/// The OS/2 1.x and old Windows bitmap header (BITMAPCOREHEADER).
		/// </summary>
		public struct BITMAPCOREHEADER
		{
			public int bcSize;
			public short bcWidth;
			public short bcHeight;
			public short bcPlanes;
			public short bcBitCount;
		}

		/// <summary>
		/// The Windows bitmap header (BITMAPINFOHEADER).
		/// </summary>
		public struct BITMAPINFOHEADER
		{
			public int biSize;
			public int biWidth;
			public int biHeight;
			public short biPlanes;
			public short biBitCount;
			public int biCompression;
			public int biSizeImage;
			public int biXPelsPerMeter;
			public int biYPelsPerMeter;
			public int biClrUsed;
			public int biClrImportant;
		}

		/// <summary>
		/// The OS/2 2.x bitmap header.
		/// </summary>
		public struct BITMAPINFOHEADER2
		{
			public int cbFix;
			public int cx;
			public int cy;
			public short cPlanes;
			public short cBitCount;
			public int ulCompression;
			public int cbImage;
			public int cxResolution;
			public int cyResolution;
			public int cClrUsed;
			public int cClrImportant;
			public short usUnits;
			public short usReserved;
			public short usRecording;
			public short usRendering;
			public int cSize1;
			public int cSize2;
			public int ulColorEncoding;
			public int ulIdentifier;
		}

		/// <summary>
		/// The header of one bitmap of an OS/2 bitmap array ('BA').
		/// </summary>
		public struct OS2_BMP_ARRAY_HEADER
		{
			public short Type;
			public int Size;
			public int OffsetToNext;
			public short ScreenWidth;
			public short ScreenHeight;
		}

		public partial class BmpPageHeader
		{
			/// <summary>
			/// Which header the page has: 0 core, 1 Windows info, 2 OS/2 2.x.
			/// </summary>
			public int Type;
			public long Offset;
			public BITMAPFILEHEADER bmf;
			public BITMAPCOREHEADER bmc;
			public BITMAPINFOHEADER bmi;
			public BITMAPINFOHEADER2 bmi2;
			public int red_mask;
			public int green_mask;
			public int blue_mask;
			public int alpha_mask;
			public int gray_mask_1;
			public int gray_mask_2;
			public bool Gray12;
			public bool UpsideDown;
			public ImGearCompressions Compression;
			public PixelDecoder Decoder;
		}

		public partial class BmpFormatOptions
		{
			public bool UpsideDown;
			public int Type;
			public bool Scanner16GrayEnabbled;
			public int Scanner16GrayType;
		}

		public partial class BmpMetadataValues
		{
			public object ClrUsed;
			public object ClrImportant;
			public object Recording;
			public object Rendering;
			public object Size1;
			public object Size2;
			public object ColorEncoding;
			public object Identifier;
			public object Units;
		}

		public partial class BmpFormatDescriptor
		{
			public IGBMPFormatIDs FormatID;
		}
	}
}
