namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Visibility policies numbered from zero to three in the order listed.
	/// </summary>
	public enum ImGearPDFOCMDVisPolicy
	{
		ALL_ON,
		ANY_ON,
		ANY_OFF,
		ALL_OFF
	}
}
