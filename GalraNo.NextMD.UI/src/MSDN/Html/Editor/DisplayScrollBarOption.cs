namespace MSDN.Html.Editor
{
	/// <summary>
	/// Represents the available options for frame scroll and resize.
	/// </summary>
	public enum DisplayScrollBarOption
	{
		/// <summary></summary>
		Yes,
		/// <summary></summary>
		No,
		/// <summary></summary>
		Auto
	}
}
