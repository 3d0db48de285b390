namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Fixed-point constants where ONE is 65536, so a value divided by 65536 gives its real number;
	/// for example, HALF is 32768/65536 = 0.5. MIN and MAX span the whole int range.
	/// </summary>
	public enum ImGearPDFFixedValues
	{
		ZERO = 0,
		HUNDREDTH = 655,
		SIXTEENTH = 4096,
		TWELFTH = 5461,
		TENTH = 6553,
		EIGHTH = 8192,
		QUARTER = 16384,
		THIRD = 21845,
		HALF = 32768,
		TWOTHIRDS = 43690,
		THREEQUARTERS = 49152,
		PI4 = 51472,
		SEVENEIGHTS = 57344,
		ONE1 = 65535,
		ONE = 65536,
		PI2 = 102944,
		GOLDEN = 106039,
		TEN = 655360,
		MAX = 2147483647,
		MIN = -2147483648,
		NEGATIVE_INFINITY = -2147483648,
		POSITIVE_INFINITY = 2147483647
	}
}
