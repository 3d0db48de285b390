namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Attribute flags with a single member, INLINE, whose value is zero.
	/// </summary>
	public enum ImGearPDEPSAttrFlags
	{
		INLINE
	}
}
