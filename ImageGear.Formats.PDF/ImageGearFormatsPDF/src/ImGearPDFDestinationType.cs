namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Destination kinds numbered from zero; INVALID is zero.
	/// </summary>
	public enum ImGearPDFDestinationType
	{
		INVALID,
		EXPLICIT,
		NAMED
	}
}
