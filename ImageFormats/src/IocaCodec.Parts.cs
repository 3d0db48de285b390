// Written for the build from its callers (IocaCodec.cs): the halves of IocaCodec that the file uses and
// no part holds: the format's identity in the format list (ICA, the IOCA image file); the header's
// fields as ParseHeader reads them; the IOCA self-defining field codes ParseHeader meets, from the public
// IOCA layout (begin segment 0x70, end segment 0x71, begin image content 0x91, image data 0x92 in its
// extended form 0xFE 0x92, end image content 0x93, image size 0x94, image encoding 0x95, IDE size 0x96,
// LUT-ID 0x97); and WritePage. The image data is read through a segment stream (ModcaSegmentWriteStream,
// shared with the MO:DCA codec) that the files do not hold: creating it stops with an error (the
// decoders before it, part 187's CCITT decoders, are not loaded under this build either). Writing
// stops after the header at the CCITT encoders (part 187, App.Core), which do not build.
using System.IO;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageFormats
{
	internal partial class IocaCodec
	{
		// The IOCA format's identity in the format list.
		private void Init()
		{
			formatId = ImGearFormats.ICA;
			formatName = "ICA";
			fullFormatName = "IBM IOCA image";
			defaultFileExtension = "ica;ioca";
			mimeTypeName = "image/x-ioca";
		}

		public override void WritePage(ImGearRasterPage page, EndianStream stream, int pageNum, ImGearCompressions compression, ImGearSavingModes saveMode, ImGearSaveOptions saveOptions, Codecs.FormatOptions frmtOptions)
		{
			using (ConversionResult savingParams = GetSavingParams(page, frmtOptions, compression, saveOptions))
			{
				if (savingParams == null)
					ImGearException.ThrowError(ImGearErrorCodes.INVALID_COMPRESSION, "The image is incompatible with the output format and/or compression.");
				stream.ByteOrder = IGByteOrder.Intel;
				WriteFileHeader(page, stream, compression);
				ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The CCITT encoders (part 187, App.Core) are not built.");
			}
		}

		public struct IocaFileHeader
		{
			public byte SizeUnits;
			public ushort XRes;
			public ushort YRes;
			public ImGearResolution Res;
			public ushort Width;
			public ushort Height;
			public ushort FirstIOCASegmentSize;
			public byte IdeSize;
			public byte CompressionType;
			public byte CompressionRecordId;
			public byte BitOrder;
			public byte FillOrder;
		}

		public partial class IocaHeader
		{
			public IocaFileHeader fh;
		}

		internal enum ICAMarkers : byte
		{
			BEGINSEGMENT = 0x70,
			ENDSEGMENT = 0x71,
			BEGINCONTENT = 0x91,
			IMAGEDATA = 0x92,
			ENDCONTENT = 0x93,
			IMAGESIZE = 0x94,
			IMAGEENCODE = 0x95,
			IDESIZE = 0x96,
			LUT = 0x97,
			EXTENDED_CODE = 0xFE
		}
	}

	// The image data of IOCA and MO:DCA pages, read across their segments. Not in the files.
	internal class ModcaSegmentWriteStream : SeekableStream
	{
		public ModcaSegmentWriteStream(Stream baseIO, long offset, bool write, int segmentSize)
			: base(baseIO, IGByteOrder.BIG_ENDIAN, false)
		{
			ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The IOCA image-data segment stream is not in the files.");
		}
	}
}
