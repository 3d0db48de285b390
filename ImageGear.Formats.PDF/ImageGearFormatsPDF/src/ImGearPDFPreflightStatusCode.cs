namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Preflight result codes numbered from zero, with Fixed first and Unfixable last.
	/// </summary>
	public enum ImGearPDFPreflightStatusCode
	{
		Fixed,
		Warning,
		Fixable,
		Failed,
		Unfixable
	}
}
