// Written for the build from its callers (PaletteFormat.cs): the halves of PaletteFormat (the GEM raster
// image, IMG: a header of 8 or 9 words, then planes of run-coded rows) that the file uses and no part
// holds: the format's identity in the format list; the header's words in the order ReadHeaderFields
// reads them (version, header length, planes, pattern length, pixel width and height, columns, rows,
// and the ninth word of a 9-word header); how a row is decoded (DecodeHeader chooses it by depth); the
// tags of the header words in the page's metadata tree and the error detail number (new values, only
// their uniqueness matters); the 4-bit row unpacking; and the three GEM row decoders DecodeBilevel,
// DecodeFourBit and DecodeEightBit create. Those decoders are not in the files and no part holds them:
// decoding a row stops with an error.
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageFormats
{
	internal partial class PaletteFormat
	{
		// The GEM IMG format's identity in the format list.
		private void RegisterFormat()
		{
			formatId = ImGearFormats.IMG;
			formatName = "IMG";
			fullFormatName = "GEM raster image";
			defaultFileExtension = "img";
			mimeTypeName = "image/x-gem";
		}

		private delegate void PixelDecodeHandler(ImGearRasterPage Page, EndianStream Stream, PaletteHeader Header);

		private static void UnpackNibbles(byte[] source, int sourceOffset, byte[] target, int targetOffset, int count)
		{
			for (int x = 0; x < count; x++)
			{
				byte packed = source[sourceOffset + x / 2];
				target[targetOffset + x] = (byte)((x % 2) == 0 ? packed >> 4 : packed & 0x0F);
			}
		}

		private partial class PaletteHeader
		{
			// Version, header length, planes, pattern length, pixel width, pixel height, columns,
			// rows, and the ninth header word.
			public short nu;
			public short b;
			public short c;
			public short d;
			public short e;
			public short f;
			public short g;
			public short h;
			public short i;
			public PixelDecodeHandler nv;
		}

		// The GEM row decoders: one for each kind of page (bilevel, 4-bit planes, 8-bit planes).
		private abstract class GemRowDecoder
		{
			public int planeCount = 1;

			public void ReadAndDecodeRow(EndianStream stream, byte[] buffer, int offset, int count)
			{
				ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The GEM IMG row decoders are not in the files.");
			}
		}

		private class GemUncompressedDecoder : GemRowDecoder
		{
			public GemUncompressedDecoder(int bitDepth, int rowLength, int patternLength)
			{
			}
		}

		private class GemMonoPlaneDecoder : GemRowDecoder
		{
			public GemMonoPlaneDecoder(int bitDepth, int rowLength, int patternLength, int dibRowLength)
			{
			}
		}

		private class GemBytePlaneDecoder : GemRowDecoder
		{
			public GemBytePlaneDecoder(int bitDepth, int rowLength, int patternLength, int dibRowLength)
			{
			}
		}

		private enum ErrorParameterIDs
		{
			CompressionId = 14
		}
	}

	internal enum ImGearMTIMetadataTags
	{
		ILEVEL_TAG_ID,
		FORMAT_TAG_ID,
		NUMBITS_TAG_ID,
		NCOLORS_TAG_ID,
		COLS_TAG_ID,
		ROWS_TAG_ID
	}
}
