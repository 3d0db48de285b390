// Written for the build from its callers (FaxFormat.cs): the halves of FaxFormat that the file uses and
// no part holds: the format's identity in the format list, the fields of the BW fax file header in the
// order DecodeHeader reads them (a 4-byte signature, the file type, the coding: 1 Group 3, 3 Group 4,
// a spare byte, height, width in bytes, resolution, bit order, byte order, inversion, a spare byte),
// and the tags of those fields in the page's metadata tree (new values in the header's field order;
// only their uniqueness matters).
using ImageGear.Formats;

namespace ImageFormats
{
	internal partial class FaxFormat
	{
		// The fax format's identity in the format list.
		private void RegisterFormat()
		{
			formatId = ImGearFormats.BW;
			formatName = "BW";
			fullFormatName = "BW fax image";
			defaultFileExtension = "bw";
			mimeTypeName = "image/x-bw-fax";
		}

		public struct FaxFileHeader
		{
			public int Id;
			public short FileType;
			public byte Format;
			public byte Unused;
			public int Height;
			public int Width;
			public short Res;
			public byte SwapBits;
			public byte SwapByte;
			public byte Invert;
			public byte Unused2;
		}

		public partial class FaxHeader
		{
			public FaxFileHeader fh;
		}
	}

	internal enum ImGearBWMetadataTags
	{
		BW_MGLSIG_TAG_ID,
		BW_FORMAT_TAG_ID,
		BW_HEIGHT_TAG_ID,
		BW_WIDTH_TAG_ID,
		BW_RES_TAG_ID,
		BW_SWAPBIT_TAG_ID,
		BW_SWAPBYTE_TAG_ID,
		BW_INVERT_TAG_ID
	}
}
