namespace MSDN.Html.Editor
{
	/// <summary>
	/// Represents the available heading types for a <see cref="HtmlEditor"/>.
	/// </summary>
	public enum HtmlHeadingType
	{
		/// <summary></summary>
		H1 = 1,

		/// <summary></summary>
		H2,

		/// <summary></summary>
		H3,

		/// <summary></summary>
		H4,

		/// <summary></summary>
		H5
	}
}
