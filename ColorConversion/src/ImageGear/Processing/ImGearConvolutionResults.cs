namespace ImageGear.Processing;

/// <summary>
/// How convolution output values are kept: raw, absolute, signed or centred.
/// </summary>
public enum ImGearConvolutionResults
{
	RAW,
	ABS,
	SIGNED,
	CENTERED
}
