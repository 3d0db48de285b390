namespace ImageGear.Processing;

/// <summary>
/// Values count up from zero.
/// </summary>
public enum ImGearLensFlareType
{
	Zoom50_300,
	Digital,
	Rainbow,
	Prime35mm,
	// Names the effects code (174) switches on; no source maps them to the members above, so they take new values (only uniqueness matters).
	LFT_FLARE_105MM_LENS
}
