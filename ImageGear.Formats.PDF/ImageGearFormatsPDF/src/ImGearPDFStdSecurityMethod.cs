namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Security method codes with gaps between them: 0, 2, 5 and 6.
	/// </summary>
	public enum ImGearPDFStdSecurityMethod
	{
		RC4_V1,
		RC4_V2 = 2,
		AES_V1 = 5,
		AES_V2 = 6
	}
}
