using System;
namespace ImageGear.Formats
{
	/// <summary>
	/// MakerNoteIDs is an internal enumeration which will be removed from the public API in a future release. 
	/// </summary>
	[Obsolete("MakerNoteIDs is an internal enumeration which will be removed from the public API in a future release." )]
	public enum MakerNoteIDs
	{
		UNCNOWN = 0,
		OLYMPUS,
		FUJI,
		BELLERIOType1,
		BELLERIOType2,
		EPSON,
		RICOH,
		SANYO,
		SIGMA,
		PANASONIC,
		LEICA,
		PENTAX,
		FOVEON,
		OLYMPUS_Ver3
	}

	/// <summary>
	/// MakerNoteType is an internal enumeration which will be removed from the public API in a future release.
	/// Use <see cref="ImGearEXIFMakerNoteType"/> instead.
	/// </summary>
	[Obsolete("MakerNoteType is an internal enumeration which will be removed from the public API in a future release. Use ImGearEXIFMakerNoteType instead.")]
	public enum MakerNoteType
	{
		UNKNOWN = 0,
		IFD,
		IFD_PREFIXED,
		TIF_HEADER_PREFIXED,
		IFD_PREFIXED_OFFSET_II
	};
}
