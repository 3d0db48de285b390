namespace ImageGear.Formats;

/// <summary>
/// Numeric identifiers of the PSD metadata nodes, as the PSD metadata table numbers them.
/// </summary>
public enum ImGearPSDTagIDs
{
	PHOTOSHOP_RESOURCES = 2110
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
	ICCProfile = 1039
}
