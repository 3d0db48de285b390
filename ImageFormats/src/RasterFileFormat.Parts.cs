// Written for the build from its callers (RasterFileFormat.cs): the halves of RasterFileFormat (the BTR
// format) that the file uses and no part holds: the format's identity in the format list, the
// 128-byte header's fields in the order DecodeHeader reads them, and the two CCITT Group 3 encoders
// that WritePage calls: the common-formats part's (187, App.Core) encoders (CcittPageEncoder).
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageFormats
{
	internal partial class RasterFileFormat
	{
		// The BTR format's identity in the format list.
		private void InitializeFormat()
		{
			formatId = ImGearFormats.BTR;
			formatName = "BTR";
			fullFormatName = "BTR fax image";
			defaultFileExtension = "btr";
			mimeTypeName = "image/x-btr";
		}

		public struct BTRHEADER
		{
			public byte Manufacturer;
			public ushort Version;
			public byte Type;
			public ushort Xres;
			public ushort Yres;
			public byte Bitsperpixel;
			public ushort Width;
			public byte Storageformat;
			public byte Transformat;
			public byte[] Previouspage;
			public byte[] Nextpage;
			public ushort Height;
			public byte[] Filler;
			// The resolution the header's dots per inch give.
			public ImGearResolution Res;
		}

		public partial class FormatHeader
		{
			public BTRHEADER fh;
		}

		private void EncodeG31d(EndianStream stream, ImGearRasterPage page, ConversionResult prepareParam)
		{
			CcittPageEncoder.Encode(stream, page, prepareParam, App.Core.TiffCodec.TiffGroup34Types.G3, false);
		}

		private void EncodeG32d(EndianStream stream, ImGearRasterPage page, ConversionResult prepareParam)
		{
			CcittPageEncoder.Encode(stream, page, prepareParam, App.Core.TiffCodec.TiffGroup34Types.G32D, false);
		}
	}
}
