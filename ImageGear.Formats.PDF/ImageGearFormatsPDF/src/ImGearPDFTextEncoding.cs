namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Text encoding choices counting up from NONE at one.
	/// </summary>
	public enum ImGearPDFTextEncoding
	{
		NONE = 1,
		ASCII_85,
		ASCII_HEX
	}
}
