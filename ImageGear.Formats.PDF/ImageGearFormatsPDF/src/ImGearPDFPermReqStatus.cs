namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Statuses stored as short; DENIED is -1, GRANTED is zero, and the later members count up.
	/// </summary>
	public enum ImGearPDFPermReqStatus : short
	{
		DENIED = -1,
		GRANTED,
		UNKNOWN_OBJECT,
		UNKNOWN_OPERATION,
		OPERATION_NA,
		PENDING
	}
}
