namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Soft mask kinds with the single-bit values one and two.
	/// </summary>
	public enum ImGearPDESoftMaskCreateFlags
	{
		LUMINOSITY = 1,
		ALPHA = 2
	}
}
