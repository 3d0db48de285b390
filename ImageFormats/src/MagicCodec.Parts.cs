// Written for the build from its callers (MagicCodec.cs): the halves of MagicCodec (the DCX format: a
// table of up to 1024 page offsets after the magic number 987654321, each page a PCX image) that the
// file uses and no part holds: the format's identity in the format list, the page table's fields,
// and the document header's magic and table cursor.
namespace ImageFormats;

internal partial class MagicCodec
{
	// The DCX format's identity in the format list.
	private void RegisterFormat()
	{
		formatId = ImageGear.Formats.ImGearFormats.DCX;
		formatName = "DCX";
		fullFormatName = "Multi-page PCX";
		defaultFileExtension = "dcx";
		mimeTypeName = "image/x-dcx";
	}

	private partial class PageIndex
	{
		public uint Magic;
		public int PageCount;
		public uint[] Offsets;
		// The page's own format and header (a PCX page).
		public PcxCodec Codec;
		public FormatInfoBase Header;
	}

	private partial class MetadataHeader
	{
		// The magic number, and the count of table entries read.
		private uint a;
		private uint og;
	}
}
