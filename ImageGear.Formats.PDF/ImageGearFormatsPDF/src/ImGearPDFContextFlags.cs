namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Ordering flags with values 2 and 4; no member has the value 1.
	/// </summary>
	public enum ImGearPDFContextFlags
	{
		PDF_ORDER = 2,
		XY_ORDER = 4
	}
}
