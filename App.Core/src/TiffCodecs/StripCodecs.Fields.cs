using App.Core;
using App.Metadata;
using Codecs;
using ImageGear.Core;

namespace TiffCodecs
{
	// The state of the TIFF strip decoders and tile encoders, as their constructors set it: the
	// image, the page header, the row coder, rows in a strip, whether the planes are stored
	// apart, and the row buffer.

	partial class StripDecoder
	{
		ImGearDIB a;
		TiffCodec.TiffHeader qq;
		short[] qr;
		RowDecoder qs;
		int qt;
		bool qu;
	}

	internal partial class ByteTileEncoder
	{
		ImGearDIB a;
		TiffCodec.TiffHeader re;
		byte[] rf;
		RowEncoder rg;
		int rh;
		bool ri;
	}

	internal partial class PlanarByteTileEncoder
	{
		ImGearDIB a;
		TiffCodec.TiffHeader qz;
		byte[] ra;
		RowEncoder rb;
		int rc;
		bool rd;
	}

	internal partial class ShortTileEncoder
	{
		ImGearDIB a;
		TiffCodec.TiffHeader rj;
		short[] rk;
		RowEncoder rl;
		int rm;
		bool rn;
	}

	partial class ByteStripBuffer
	{
		ImGearDIB a;
		/// <summary>
		/// Rows in a strip.
		/// </summary>
		int b;
		TiffCodec.TiffHeader qv;
		/// <summary>
		/// Bytes in a row.
		/// </summary>
		int qw;
		byte[] qx;
		RowEncoder qy;
	}

	internal partial class LzwStripReader
	{
		RunLengthDib a;
		/// <summary>
		/// Bytes in an uncompressed row.
		/// </summary>
		int b;
		TiffCodec.TiffHeader kv;
		LzwDecoder kw;
		int kx;
		int[] ky;
	}

	internal partial class PlanarLzwStripReader
	{
		ImGearDIB a;
		/// <summary>
		/// Bytes in an uncompressed row.
		/// </summary>
		int b;
		TiffCodec.TiffHeader kz;
		LzwDecoder la;
		int lb;
		bool lc;
	}

	internal partial class TiffByteStripCodec
	{
		ImGearDIB dib;
		TiffCodec.TiffHeader header;
		RowDecoder decoder;
		int rowsPerStrip;
		bool IsPlanar;
		byte[] bitArray;
	}

	internal partial class TiffInt32StripCodec
	{
		ImGearDIB dib;
		TiffCodec.TiffHeader header;
		RowDecoder decoder;
		int rowsPerStrip;
		bool IsPlanar;
		int[] intArray;
	}

	internal partial class TiffTwelveBitStripCodec
	{
		ImGearDIB dib;
		TiffCodec.TiffHeader header;
		RowDecoder decoder;
		int rowsPerStrip;
		bool IsPlanar;
		byte[] bitArray;
	}

	internal partial class TiffGenericStripCodec
	{
		RunLengthDib dib;
		TiffCodec.TiffHeader header;
		RowDecoder decoder;
		int rowsPerStrip;
		int[] rowSize;
		byte[] bitArray;
	}
}
