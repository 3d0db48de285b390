namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// System font matching flags, single bits 1, 2 and 4, which can be combined.
	/// </summary>
	public enum ImGearPDESysFontMatchFlags
	{
		NAME_AND_CHARSET = 1,
		FONT_TYPE = 2,
		WRITING_MODE = 4
	}
}
