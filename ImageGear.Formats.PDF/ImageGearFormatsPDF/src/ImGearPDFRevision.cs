namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Revisions whose values equal their numbers, starting at 2.
	/// </summary>
	public enum ImGearPDFRevision
	{
		REVISION_2 = 2,
		REVISION_3,
		REVISION_4
	}
}
