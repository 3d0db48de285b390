namespace ImageGear.Formats.PDF
{
	/// <summary>
	/// Page drawing modes with the values one and two.
	/// </summary>
	public enum ImGearPDFPageDrawMode
	{
		ENTIRE_PAGE = 1,
		VISIBLE_AREA = 2
	}
}
