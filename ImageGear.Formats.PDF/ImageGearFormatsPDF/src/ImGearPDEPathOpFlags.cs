namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Path painting flags; INVISIBLE is zero and the others are single bits.
	/// </summary>
	public enum ImGearPDEPathOpFlags
	{
		INVISIBLE,
		STROKE = 1,
		FILL = 2,
		EO_FILL = 4
	}
}
