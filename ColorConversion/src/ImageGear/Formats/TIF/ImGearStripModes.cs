namespace ImageGear.Formats.TIF;

public enum ImGearStripModes
{
	FIXED_COUNT,
	FIXED_BUFFER,
	/// <summary>
	/// The tiled modes start at 0x10 and TILED_FIXED_COUNT follows as 0x11, keeping them apart from
	/// the strip modes.
	/// </summary>
	TILED_FIXED_SIZE = 0x10,
	TILED_FIXED_COUNT,
	// Named by 187's TIFF codec (new values, only uniqueness matters).
	TILED_HRXVL,
	TILED_WRXHL
}
