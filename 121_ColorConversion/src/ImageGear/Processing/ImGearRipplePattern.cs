namespace ImageGear.Processing;

/// <summary>
/// Values count up from zero.
/// </summary>
public enum ImGearRipplePattern
{
	Pattern0,
	Pattern1,
	Pattern2,
	Pattern3,
	Pattern4,
	Pattern5
}
