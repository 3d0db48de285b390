using ImageGear.Formats;

namespace App.Core
{
	/// <summary>
	/// The metadata formats of the maker-note trees. Those the core names stand under its values;
	/// the others get new values (only uniqueness matters).
	/// </summary>
	internal enum IGMetadataFormats
	{
		EXIF_MAKER_NOTE = ImGearMetadataFormats.ImGearEXIF_MAKERNOTE,
		OLYMPUS_MN_IFD = ImGearMetadataFormats.ImGearEXIF_MAKERNOTE_Olympus,
		BELLERIO_MN_IFD_TYPE1 = ImGearMetadataFormats.ImGearEXIF_BellerioMakerNote,
		BELLERIO_MN_IFD_TYPE2 = 1062,
		FUJI_MN_IFD = 1063,
		PENTAX_MN_IFD = 1064,
		EXIF_MAKER_NOTE_IFD = 1065
	}

	/// <summary>
	/// The leaves of a maker-note tree: its type, its prefix, its raw entries and its IFD (new
	/// values, only uniqueness matters).
	/// </summary>
	internal enum ExifTags
	{
		MAKER_NOTE_TYPE = 1,
		MAKER_NOTE_PREFIX = 2,
		MAKER_NOTE_ENTRIES = 3,
		MAKER_NOTE_IFD = 4
	}

	/// <summary>
	/// The Olympus maker-note tags that point at sub-IFDs.
	/// </summary>
	internal enum OlympusMakerNoteTags
	{
		EQUIPMENT = 0x2010,
		CAMERA_SETTINGS = 0x2020,
		RAW_DEV = 0x2030,
		RAW_DEV2 = 0x2031,
		IMAGE_PROCESSING = 0x2040,
		FOCUS_INFO = 0x2050
	}

	partial class MakerNoteParser
	{
		private TiffCodec.TiffIfd m_IFD;
	}
}
