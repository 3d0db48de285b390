namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Preflight profiles numbered from zero in the order listed.
	/// </summary>
	public enum ImGearPDFPreflightProfile
	{
		PDFA_1A_2005,
		PDFA_1B_2005,
		PDFX_3_2003
	}
}
