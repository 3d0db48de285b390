namespace ImageGear.Processing;

/// <summary>
/// Values count up from zero.
/// </summary>
public enum ImGearMergeModes
{
	ADD,
	SUB,
	MULT,
	DIVIDE,
	AND,
	OR,
	XOR,
	ADD_SIGN_CENTERED,
	NOT,
	OVER,
	// Modes of the bilevel run-length merge (RasterMerger); the first four name the modes above.
	Add = ADD,
	And = AND,
	Or = OR,
	Over = OVER,
	Copy = 10,
	AndR,
	AndNot,
	OrNot
}
