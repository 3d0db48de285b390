namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Group creation flags with one member, TRANSPARENCY, whose value is one.
	/// </summary>
	public enum ImGearPDEXGroupCreateFlags
	{
		TRANSPARENCY = 1
	}
}
