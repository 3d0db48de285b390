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
	Pattern5,
	// Names the effects code (174) switches on; no source maps them to the members above, so they take new values (only uniqueness matters).
	IM_RIPPLEPATTERN_SMALLZIGZAG,
	IM_RIPPLEPATTERN_BIGZIGZAG,
	IM_RIPPLEPATTERN_SINEWAVES,
	IM_RIPPLEPATTERN_CHIPSANDCIRCLES,
	IM_RIPPLEPATTERN_COS,
	IM_RIPPLEPATTERN_SIN
}
