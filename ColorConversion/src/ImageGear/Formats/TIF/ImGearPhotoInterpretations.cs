namespace ImageGear.Formats.TIF;

/// <summary>
/// Backed by short. The value 7 is skipped, and CFA and YUV are negative because their codes sit
/// above the short range.
/// </summary>
public enum ImGearPhotoInterpretations : short
{
	WHITEZERO,
	BLACKZERO,
	RGB,
	PALETTE,
	TRANSPARENCY,
	CMYK,
	YCBCR,
	CIELAB = 8,
	ICC_CIELAB,
	CFA = -32733,
	YUV = -30644,
	/// <summary>
	/// LinearRaw (34892 in TIFF/DNG, read as a signed short: the same number as YUV above).
	/// </summary>
	LINEAR_RAW = -30644
}
