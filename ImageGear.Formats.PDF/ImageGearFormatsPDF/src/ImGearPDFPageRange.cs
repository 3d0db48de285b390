namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Negative range sentinels from -3 to -5, which do not overlap the -1 and -2 of
	/// ImGearPDFPageNumber.
	/// </summary>
	public enum ImGearPDFPageRange
	{
		ALL_PAGES = -3,
		ODD_PAGES = -4,
		EVEN_PAGES = -5
	}
}
