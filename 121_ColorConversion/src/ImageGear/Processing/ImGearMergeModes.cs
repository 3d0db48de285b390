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
	OVER
}
