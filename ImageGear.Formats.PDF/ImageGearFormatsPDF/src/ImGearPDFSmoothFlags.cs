namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Smoothing flags; NONE is zero and the others are single bits.
	/// </summary>
	public enum ImGearPDFSmoothFlags
	{
		NONE,
		SMOOTH_TEXT = 1,
		SMOOTH_LINE_ART = 2,
		SMOOTH_IMAGE = 4,
		ENHANCE_THIN_LINES = 8
	}
}
