namespace MSDN.Html.Editor
{
	/// <summary>
	/// Specifies the where a hyperlinked frame should be opened.
	/// </summary>
	public enum NavigateActionOption
	{
		/// <summary>The frame is opened in the same window.</summary>
		Default,
		/// <summary></summary>
		NewWindow,
		/// <summary></summary>
		SameWindow
	}
}
