using App.Metadata;
using Codecs;
using ImageGear.Core;
using ImageGear.Formats;

namespace App.Core
{
	internal partial class ContainerFormat
	{
		/// <summary>
		/// One record of the clipboard file's directory: the clipboard format, where its data
		/// lies and its name.
		/// </summary>
		private struct CLPRECORD
		{
			public ushort format_id;
			public int data_size;
			public int offset;
			public byte[] name;
		}

		/// <summary>
		/// The clipboard file header: its signature and the number of records.
		/// </summary>
		private struct CLPHEADER
		{
			public ushort file_id;
			public short format_count;
		}

		private partial class ContainerHeader
		{
			public CLPHEADER a;
			// The bitmap handler and the header of the bitmap the file holds.
			public BmpFormat kh;
			public BmpFormat.BmpPageHeader ki;
		}

		private partial class PixelFormatInfo
		{
			// The bit count (leaf 104) and colour type (leaf 105) of the bitmap header.
			public object a;
			public object kj;
		}

		// Writes the clipboard header, one directory record for the bitmap (format 8, as the
		// reader looks for) and the bitmap through the BMP handler with the options
		// PrepareSavingParams uses.
		public override void WritePage(ImGearRasterPage page, EndianStream stream, int pageNum, ImGearCompressions compression, ImGearSavingModes saveMode, ImGearSaveOptions saveOptions, FormatOptions frmtOptions)
		{
			const int recordSize = 2 + 4 + 4 + 79;
			if (compression == (ImGearCompressions)0)
			{
				compression = (ImGearCompressions)1;
			}
			stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
			long start = stream.Position;
			stream.WriteUInt16(0xC350);
			stream.WriteInt16(1);
			long recordPosition = stream.Position;
			stream.Write(new byte[recordSize], 0, recordSize);

			long dataStart = stream.Position;
			BmpFormat bmp = new BmpFormat();
			BmpFormat.BmpFormatOptions options = new BmpFormat.BmpFormatOptions();
			options.UpsideDown = false;
			options.Type = 1;
			bmp.WritePage(page, stream, pageNum, compression, saveMode, saveOptions, options);
			long dataEnd = stream.Position;

			stream.ByteOrder = IGByteOrder.LITTLE_ENDIAN;
			stream.Seek(recordPosition, IGSeekOrigin.BEGIN);
			stream.WriteUInt16(8);
			stream.WriteInt32((int)(dataEnd - dataStart));
			stream.WriteInt32((int)(dataStart - start));
			stream.Seek(dataEnd, IGSeekOrigin.BEGIN);
		}
	}
}
