/*
 * Reads and writes a multi-page raster container whose pages are stored as PCX images. A file
 * starts with a little-endian 32-bit signature, 987654321, then a fixed table of 1024 unsigned
 * 32-bit page offsets, so the first page begins at byte 4100 (4 + 1024 × 4). A zero entry ends the
 * table. On save, WritePage rewrites the table (extending it in append mode) and hands the page to
 * a new PcxCodec. On load, DecodeHeader finds the requested page's offset and stores a PcxCodec
 * and its header in a PageIndex, which DecodePixels and CreatePage then delegate to.
 */
namespace ImageFormats;

internal partial class MagicCodec : RasterFormatBase
{
	/// <summary>
	/// Saving parameters come wholly from PcxCodec, because every page body is written as PCX.
	/// </summary>
	public override ConversionResult PrepareSavingParams(ImageGear.Core.ImGearRasterPage page, Codecs.FormatOptions frmtOptions, ImageGear.Formats.ImGearCompressions compression, ImageGear.Formats.ImGearSaveOptions saveOptions, bool allocateBuffers)
	{
		PcxCodec pcx = new PcxCodec();
		return pcx.PrepareSavingParams(page, frmtOptions, compression, saveOptions, allocateBuffers);
	}

	public MagicCodec()
	{
		RegisterFormat();
	}

	public override PageCollectionBase DecodeDocumentHeader(EndianStream stream, bool readMetaData, Codecs.FormatOptions frmtOptions)
	{
		MetadataHeader header = new MetadataHeader();
		header.ReadMetadata(stream);
		return header;
	}

	/// <summary>
	/// MagicOptions adds no settings of its own, and each call returns a new instance.
	/// </summary>
	public override Codecs.FormatOptions GetOptions()
	{
		MagicOptions options = new MagicOptions();
		return options;
	}

	/// <summary>
	/// Counts the leading nonzero entries of the offset table after the 4-byte signature; the
	/// unsigned cast turns the test into a check for zero. An empty table still counts as one page,
	/// as in DecodeHeader.
	/// </summary>
	public override int GetPageCount(EndianStream Stream, Codecs.FormatOptions FrmtOptions)
	{
		int num = 0;
		Stream.Seek(4L, ImageGear.Core.IGSeekOrigin.BEGIN);
		for (int i = 0; i < 1024; i++)
		{
			if ((uint)Stream.ReadInt32() <= 0u)
			{
				break;
			}
			num++;
		}
		if (num == 0)
		{
			num = 1;
		}
		return num;
	}

	/// <summary>
	/// In append mode on a file that has the signature, CanBeDetected leaves the stream just past
	/// it, so existing entries are read up to the first zero and num ends as the existing page
	/// count. Example: entries 4100, 9000, 0 give num 2, and the current stream length becomes the
	/// third entry.
	/// </summary>
	private void WritePageTable(ImageGear.Core.ImGearRasterPage _, EndianStream astream, ImageGear.Formats.ImGearSavingModes saveMode)
	{
		PageIndex index = new PageIndex();
		int num = 0;
		for (num = 0; num < 1024; num++)
		{
			index.Offsets[num] = 0u;
		}
		num = 0;
		if (saveMode == ImageGear.Formats.ImGearSavingModes.APPEND && CanBeDetected(astream))
		{
			try
			{
				for (num = 0; num < 1024; num++)
				{
					index.Offsets[num] = (uint)astream.ReadInt32();
					if (index.Offsets[num] == 0)
					{
						break;
					}
				}
			}
			catch (System.IO.EndOfStreamException)
			{
				ImageGear.Core.ImGearWarning.Warning(ImageGear.Core.ImGearErrorCodes.DATA_STREAM_INCOMPLETE, "Unexpected end of stream.");
			}
		}
		index.Magic = 987654321u;
		// With no existing pages, the single page goes right after the 4100-byte header, which is
		// where the stream stands once the table below is written.
		if (num == 0)
		{
			index.PageCount = 1;
			index.Offsets[0] = 4100u;
		}
		else if (saveMode == ImageGear.Formats.ImGearSavingModes.APPEND)
		{
			index.PageCount = num + 1;
			astream.Seek(0L, ImageGear.Core.IGSeekOrigin.END);
			index.Offsets[num] = (uint)astream.Position;
		}
		astream.Seek(0L, ImageGear.Core.IGSeekOrigin.BEGIN);
		astream.WriteInt32((int)index.Magic);
		for (num = 0; num < 1024; num++)
		{
			astream.WriteUInt32(index.Offsets[num]);
		}
		// Appending must return to the end, where the new offset points, before PcxCodec writes
		// the page.
		if (saveMode == ImageGear.Formats.ImGearSavingModes.APPEND)
		{
			astream.Seek(0L, ImageGear.Core.IGSeekOrigin.END);
		}
	}

	public override void WritePage(ImageGear.Core.ImGearRasterPage Page, EndianStream Stream, int PageNum, ImageGear.Formats.ImGearCompressions Compression, ImageGear.Formats.ImGearSavingModes SaveMode, ImageGear.Formats.ImGearSaveOptions saveOptions, Codecs.FormatOptions frmtOptions)
	{
		_ = Page.DIB;
		// Little-endian order matches CanBeDetected and the readers of the table.
		Stream.ByteOrder = ImageGear.Core.IGByteOrder.LITTLE_ENDIAN;
		WritePageTable(Page, Stream, SaveMode);
		PcxCodec pcx = new PcxCodec();
		pcx.WritePage(Page, Stream, PageNum, Compression, SaveMode, saveOptions, null);
	}

	public override FormatInfoBase DecodeHeader(EndianStream igStream, int PageNum, bool ReadMetaData, Codecs.FormatOptions frmtOptions)
	{
		PageIndex index = new PageIndex();
		igStream.Seek(0L, ImageGear.Core.IGSeekOrigin.BEGIN);
		index.Magic = (uint)igStream.ReadInt32();
		index.PageCount = 0;
		for (int i = 0; i < 1024; i++)
		{
			index.Offsets[i] = 0u;
		}
		int num = default(int);
		for (num = 0; num < 1024; num++)
		{
			index.Offsets[num] = (uint)igStream.ReadInt32();
			if (index.Offsets[num] <= 0)
			{
				break;
			}
		}
		index.PageCount = num;
		for (; num < 1024; num++)
		{
			index.Offsets[num] = 0u;
		}
		// A table that starts with zero is read as one page placed right after the fixed header,
		// matching GetPageCount and the layout WritePageTable uses for a single page.
		if (index.PageCount == 0)
		{
			index.PageCount = 1;
			index.Offsets[0] = 4100u;
		}
		// Codec and Header are set only for a page number inside the table, and DecodePixels and
		// CreatePage rely on them.
		if (PageNum < index.PageCount)
		{
			igStream.Seek(index.Offsets[PageNum], ImageGear.Core.IGSeekOrigin.BEGIN);
			long position = default(long);
			if (PageNum < index.PageCount - 1)
			{
				_ = index.Offsets[PageNum + 1];
			}
			else
			{
				// The stream ends up back at the page offset, so PcxCodec reads its header from
				// there.
				position = igStream.Position;
				igStream.Seek(0L, ImageGear.Core.IGSeekOrigin.END);
				_ = igStream.Position;
				igStream.Seek(position, ImageGear.Core.IGSeekOrigin.BEGIN);
			}
			PcxCodec pcx = new PcxCodec();
			index.Codec = pcx;
			index.Header = pcx.DecodeHeader(igStream, PageNum, ReadMetaData, frmtOptions);
		}
		return index;
	}

	public override bool CanBeDetected(EndianStream igStream)
	{
		// On success the stream stays just past the signature, which WritePageTable relies on to
		// read the offsets next.
		igStream.ByteOrder = ImageGear.Core.IGByteOrder.LITTLE_ENDIAN;
		igStream.Seek(0L, ImageGear.Core.IGSeekOrigin.BEGIN);
		if (!igStream.CheckLength(4L))
		{
			return false;
		}
		uint num = (uint)igStream.ReadInt32();
		if (num == 987654321)
		{
			return true;
		}
		return false;
	}

	public override void DecodePixels(ImageGear.Core.ImGearRasterPage igPage, EndianStream igStream, FormatInfoBase UniHdr)
	{
		PageIndex index = (PageIndex)UniHdr;
		index.Codec.DecodePixels(igPage, igStream, index.Header);
	}

	public override ImageGear.Core.ImGearRasterPage CreatePage(FormatInfoBase formatHeader)
	{
		PageIndex index = (PageIndex)formatHeader;
		ImageGear.Core.ImGearRasterPage result = null;
		result = index.Codec.CreatePage(index.Header);
		// The PCX header's metadata is copied onto the index once the page is built.
		index.Metadata = index.Header.Metadata;
		return result;
	}

	private partial class PageIndex : FormatInfoBase
	{
		/// <summary>
		/// The reported compression is that of the inner PCX header.
		/// </summary>
		public override ImageGear.Formats.ImGearCompressions CommonCompression => Header.CommonCompression;

		public PageIndex()
		{
			Offsets = new uint[1024];
		}
	}

	private partial class MetadataHeader : PageCollectionBase
	{
		/// <summary>
		/// Exposes the raw header as user-data metadata. Leaf 500 holds the 32-bit value at offset
		/// 0, and leaf 501 holds the whole 1024-entry array, trailing zeros included. Both leaves
		/// are marked ignoredOnSave. Here the entries are signed, so a negative value also ends the
		/// table.
		/// </summary>
		public void ReadMetadata(EndianStream e)
		{
			e.ByteOrder = ImageGear.Core.IGByteOrder.LITTLE_ENDIAN;
			e.Seek(0L, ImageGear.Core.IGSeekOrigin.BEGIN);
			this.a = (uint)e.ReadInt32();
			int[] array = new int[1024];
			for (og = 0u; og < 1024; og++)
			{
				array[og] = e.ReadInt32();
				if (array[og] <= 0)
				{
					break;
				}
			}
			// Only the entries read before the terminator are kept as page offsets.
			base.pageOffsets = new int[og];
			for (int i = 0; i < PageCount; i++)
			{
				base.pageOffsets[i] = array[i];
			}
			base.Metadata = new ImageGear.Core.ImGearMetadataTree(ImageGear.Formats.ImGearMetadataFormats.UserData, 4);
			base.Metadata.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.UserData, 500, this.a, ImageGear.Formats.ImGearNativeDataTypes.UINT32, ignoredOnSave: true));
			base.Metadata.Children.Add(new ImageGear.Core.ImGearMetadataLeaf(ImageGear.Formats.ImGearMetadataFormats.UserData, 501, array, ImageGear.Formats.ImGearNativeDataTypes.UINT32, ignoredOnSave: true));
		}
	}

	public class MagicOptions : Codecs.FormatOptions
	{
	}
}
