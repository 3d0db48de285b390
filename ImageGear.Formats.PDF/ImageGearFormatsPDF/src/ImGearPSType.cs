namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Output kinds numbered from zero, with POSTSCRIPT first.
	/// </summary>
	public enum ImGearPSType
	{
		POSTSCRIPT,
		EPS_NO_PREVIEW,
		EPS_STANDARD_PREVIEW,
		EPS_EXTENDED_PREVIEW
	}
}
