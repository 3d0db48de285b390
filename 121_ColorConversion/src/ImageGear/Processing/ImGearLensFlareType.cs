namespace ImageGear.Processing;

/// <summary>
/// Values count up from zero.
/// </summary>
public enum ImGearLensFlareType
{
	Zoom50_300,
	Digital,
	Rainbow,
	Prime35mm
}
