namespace MSDN.Html.Editor
{
	/// <summary>
	/// Represents the type of list created in a <see cref="HtmlEditor"/>.
	/// </summary>
	public enum HtmlListType
	{
		/// <summary></summary>
		Ordered,
		/// <summary></summary>
		Unordered
	}
}
