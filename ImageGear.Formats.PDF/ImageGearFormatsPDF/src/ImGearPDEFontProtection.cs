namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Two single-bit font embedding flags that can be combined with bitwise OR.
	/// </summary>
	public enum ImGearPDEFontProtection
	{
		NO_EMBEDDING = 1,
		NO_EDITABLE_EMBEDDING = 2
	}
}
