namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Negative page sentinels: -1 is before the first page and -2 is the last page.
	/// </summary>
	public enum ImGearPDFPageNumber
	{
		BEFORE_FIRST_PAGE = -1,
		LAST_PAGE = -2
	}
}
