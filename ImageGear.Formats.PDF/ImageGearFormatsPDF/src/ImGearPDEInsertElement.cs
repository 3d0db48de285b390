namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Sentinel positions: BEFORE_FIRST is -1 and AFTER_LAST is int.MaxValue minus one.
	/// </summary>
	public enum ImGearPDEInsertElement
	{
		BEFORE_FIRST = -1,
		AFTER_LAST = 2147483646
	}
}
