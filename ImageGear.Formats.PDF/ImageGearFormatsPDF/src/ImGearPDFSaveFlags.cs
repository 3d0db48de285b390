namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Save option flags; INCREMENTAL is zero, the value left when no other flag is set.
	/// </summary>
	public enum ImGearPDFSaveFlags
	{
		INCREMENTAL,
		FULL = 1,
		COPY = 2,
		LINEARIZED = 4,
		WITH_PS_HEADER = 8,
		BINARY_OK = 16,
		COLLECT_GARBAGE = 32,
		FORCE_INCREMENTAL = 64,
		KEEP_MODDATE = 128
	}
}
