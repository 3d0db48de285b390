namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Text query flags, one bit each, with values from 1 to 8.
	/// </summary>
	public enum ImGearPDETextFlags
	{
		RUN = 1,
		CHAR = 2,
		PAGE_SPACE = 4,
		GET_BOUNDS = 8
	}
}
