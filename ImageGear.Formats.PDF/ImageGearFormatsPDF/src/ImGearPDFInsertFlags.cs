namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Insert options; DEFAULT is zero, and ALL is its own bit, 4096, rather than 1|2.
	/// </summary>
	public enum ImGearPDFInsertFlags
	{
		DEFAULT,
		BOOKMARKS = 1,
		ALL = 4096,
		THREADS = 2
	}
}
