namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Image data form; DECODED is zero and ENCODED is one.
	/// </summary>
	public enum ImGearPDEImageDataFlags
	{
		DECODED,
		ENCODED = 1
	}
}
