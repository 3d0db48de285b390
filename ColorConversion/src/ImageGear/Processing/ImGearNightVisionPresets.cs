namespace ImageGear.Processing;

/// <summary>
/// Values count up from zero.
/// </summary>
public enum ImGearNightVisionPresets
{
	Camera,
	Binoculars,
	Sniper,
	SpyPhoto,
	Television,
	Martian,
	Moonlight,
	// Names the effects code (174) switches on; no source maps them to the members above, so they take new values (only uniqueness matters).
	NVP_BODY_LINE,
	NVP_GREENS,
	NVP_FLAME_LINE,
	NVP_LO_NODE,
	NVP_VIDEO_NODE,
	NVP_WHITE_LINE
}
