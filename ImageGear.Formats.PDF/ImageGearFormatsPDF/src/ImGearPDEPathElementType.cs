namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Path segment kinds numbered from zero, so reordering them changes their values.
	/// </summary>
	public enum ImGearPDEPathElementType
	{
		MOVE_TO,
		LINE_TO,
		CURVE_TO,
		CURVE_TO_V,
		CURVE_TO_Y,
		RECT,
		CLOSE_PATH
	}
}
