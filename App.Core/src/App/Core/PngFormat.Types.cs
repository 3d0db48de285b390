using ImageGear.Core;
using ImageGear.Formats;

namespace App.Core
{
	/// <summary>
	/// The colour types of a PNG header (IHDR), by their value in the file.
	/// </summary>
	internal enum IGPNGColorFormat : byte
	{
		PNG_CT_GRAY = 0,
		PNG_CT_COLOR = 2,
		PNG_CT_PALETTE = 3,
		PNG_CT_GRAY_ALPHA = 4,
		PNG_CT_COLOR_ALPHA = 6
	}

	internal partial class PngFormat
	{
		/// <summary>
		/// The fields of the IHDR chunk.
		/// </summary>
		private struct PNGIMAGEHEADER
		{
			public int width;
			public int height;
			public byte bit_depth;
			public IGPNGColorFormat color_type;
			public byte comp_type;
			public byte filter_type;
			public byte interlace_type;
		}

		/// <summary>
		/// The pixel size and its unit (pHYs chunk).
		/// </summary>
		private struct PNGPHYDIM
		{
			public int xres;
			public int yres;
			public byte units;
		}

		/// <summary>
		/// The background colour (bKGD chunk): the samples, or the palette index.
		/// </summary>
		private struct PNG_BKGD
		{
			public int RGBColor_r0;
			public int RGBColor_g1;
			public int RGBColor_b2;
			public byte PalIndex;
		}

		/// <summary>
		/// One pass of an interlaced image: bytes in a row, rows, and pixels in a row.
		/// </summary>
		private struct PNG_RECT
		{
			public short Width;
			public short Height;
			public short xPixels;
		}

		/// <summary>
		/// What reading the chunks of a file gathers.
		/// </summary>
		private struct AT_PNG_CHUNKS
		{
			public PNGIMAGEHEADER PNG_hdr;
			public PNGPHYDIM PNG_Phy_Dim;
			public PNG_BKGD PNG_bkgd;
			public ImGearResolution res;
			public int PNG_Img_Offset;
			public ImGearMetadataTree Metadata;
			public bool bKeepAlpha;
			public bool bReadMetaData;
		}

		private partial struct AT_PNGHEADER
		{
			public int width;
			public int height;
			public int bits_per_channel;
			public IGPNGColorFormat color_type;
			public ChunkList list;
		}

		private partial struct AT_PNGFLAGS
		{
			public ImGearPNGStrip nStripConfig;
			public int dwBufferSize;
			public int nStripCount;
			public int comp_level;
			public bool bKeepAlpha;
		}

		private partial struct AT_PNGCHUNK
		{
			public int length;
			public byte[] type;
			public byte[] data;
			public int crc;
		}

		private partial struct AT_PNG_WRITE_TRANSFER_DATA
		{
			public App.Metadata.EndianStream ios_Img;
			public AT_PNGHEADER lpHdr_Img;
			public ImGearDIB lpDIB_Img;
			public int dwChunkSize;
			public Codecs.ConversionResult convInfo;
		}

		/// <summary>
		/// Reads the image data that the IDAT chunks of a file hold, chunk after chunk.
		/// </summary>
		private partial struct PNG_IDAT_STREAM
		{
			private App.Metadata.EndianStream ios;
			private long lIOposition;
			private long dwCurChunkSize;
			private long dwPosInChunk;
			private long dwDataBuffSize;
			private long dwValidDataInBuf;
			private long dwCurrDataReadPos;
			private byte[] lpDataBuff;
		}

		private partial class PngReadContainer
		{
			public AT_PNG_CHUNKS a;
		}

		private partial class PngWriteOptions
		{
			public AT_PNGFLAGS a;
		}

		/// <summary>
		/// The eight bytes that every PNG file starts with.
		/// </summary>
		private static readonly byte[] sw;
	}
}
