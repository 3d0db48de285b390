namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Levels whose values equal their numbers, from one to three.
	/// </summary>
	public enum ImGearPSLevel
	{
		LEVEL_1 = 1,
		LEVEL_2,
		LEVEL_3
	}
}
