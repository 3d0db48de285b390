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
	Moonlight
}
