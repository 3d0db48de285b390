namespace ImageGear.Formats;

/// <summary>
/// Numeric identifiers of the PNG metadata nodes: a chunk is keyed by its four-character type read
/// as a big-endian number, a field by the code the PNG metadata table gives it.
/// </summary>
public enum ImGearPNGTagIDs
{
	/// <summary>
	/// The iCCP chunk.
	/// </summary>
	ICC_PROFILE = 0x69434350,
	/// <summary>
	/// ProfileData, the embedded profile inside the iCCP chunk.
	/// </summary>
	ICCP_DATA = 0x7048597F,
	/// <summary>
	/// The tRNS chunk.
	/// </summary>
	PNG_Tag_tRNS = 0x74524E53
}
