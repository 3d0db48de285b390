namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Font bit flags; no member uses bit 4 or any of bits 7 through 15.
	/// </summary>
	public enum ImGearPDEFontFlags
	{
		FIXED_WIDTH = 1,
		SERIF = 2,
		PI = 4,
		SCRIPT = 8,
		STD_ENCODING = 32,
		ITALIC = 64,
		ALL_CAP = 65536,
		SMALL_CAP = 131072,
		FORCE_BOLD = 262144
	}
}
