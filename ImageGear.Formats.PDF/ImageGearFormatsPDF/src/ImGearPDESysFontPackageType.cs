namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Font package kinds numbered from zero, with UNKNOWN as zero.
	/// </summary>
	public enum ImGearPDESysFontPackageType
	{
		UNKNOWN,
		TYPE1,
		TRUETYPE,
		CID,
		ATC,
		OCF,
		OPENTYPE_CFF,
		OPENTYPE_CID,
		OPENTYPE_TT
	}
}
