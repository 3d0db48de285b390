namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Bookmark style flags: italic is 1 and bold is 2, and they can be combined.
	/// </summary>
	public enum ImGearPDFBookmarkFlags
	{
		FONT_ITALIC = 1,
		FONT_BOLD = 2
	}
}
