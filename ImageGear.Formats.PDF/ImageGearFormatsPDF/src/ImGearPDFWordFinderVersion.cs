namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Versions stored as short; LATEST_VERSION is zero and the others equal their numbers.
	/// </summary>
	public enum ImGearPDFWordFinderVersion : short
	{
		LATEST_VERSION,
		VERSION_2 = 2,
		VERSION_3,
		VERSION_4
	}
}
