namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Security info bits stored as uint, one bit each, with values from 1 to 16.
	/// </summary>
	public enum ImGearPDFSecurityInfoFlags : uint
	{
		HAS_USER_PW = 1,
		HAS_OWNER_PW = 2,
		CAN_PRINT = 4,
		CAN_EDIT = 8,
		CAN_COPY = 16
	}
}
