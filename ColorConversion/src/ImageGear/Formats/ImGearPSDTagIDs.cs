namespace ImageGear.Formats;

/// <summary>
/// Numeric identifiers of the PSD metadata nodes, as the PSD metadata table numbers them.
/// </summary>
public enum ImGearPSDTagIDs
{
	PHOTOSHOP_RESOURCES = 2110,
	// Named by 187 (new values, only uniqueness matters).
	IGPSD_BasicMetadata = 2111,
	IGPSD_ResourceBlock = 2112,
	IGPSD_XMPMetadata = 2113,
	// The additional layer information node, numbered as part 023's PSD codec writes it.
	ADDITIONAL_LAYER_INFO = 2112
}

/// <summary>
/// Numeric identifiers inside the Photoshop image resources block: resources are keyed by their
/// resource ID, the parts of a resource by the codes of the Photoshop resources table.
/// </summary>
public enum ImGearPHOTOSHOPTagIDs
{
	/// <summary>
	/// The data of one resource.
	/// </summary>
	SEGMENTDATA = 4,
	/// <summary>
	/// Resource 1039, the ICC profile.
	/// </summary>
	ICCProfile = 1039,
	/// <summary>
	/// Resource 1006, the alpha channel names.
	/// </summary>
	ALPHA_NAMES = 1006,
	/// <summary>
	/// Resource 1007, the display information.
	/// </summary>
	DISPLAY_INFO = 1007,
	/// <summary>
	/// Resource 1028, the IPTC-NAA record.
	/// </summary>
	IPTC_NAA = 1028,
	// Named by 187 (new values, only uniqueness matters): a resource's bytes, the image
	// resources block and the "Photoshop 3.0" signature.
	BIMBYTEARRAY = 5,
	IMAGEMETADATA = 6,
	PHOTOSHOP3 = 7,
	/// <summary>
	/// Resource 1060, the XMP metadata.
	/// </summary>
	XMP = 1060
}
