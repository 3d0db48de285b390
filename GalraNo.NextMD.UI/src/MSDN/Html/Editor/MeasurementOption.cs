namespace MSDN.Html.Editor
{
	/// <summary>
	/// Represents a measurement value.
	/// </summary>
	public enum MeasurementOption
	{
		/// <summary></summary>
		Pixel,
		/// <summary></summary>
		Percent
	}
}
