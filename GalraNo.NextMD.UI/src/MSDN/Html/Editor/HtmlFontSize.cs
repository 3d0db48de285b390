namespace MSDN.Html.Editor
{
	/// <summary>
	/// Represents the available HTML font sizes in a <see cref="HtmlEditor"/>.
	/// </summary>
	public enum HtmlFontSize
	{
		/// <summary></summary>
		Default,

		/// <summary></summary>
		xxSmall,

		/// <summary></summary>
		xSmall,

		/// <summary></summary>
		Small,

		/// <summary></summary>
		Medium,

		/// <summary></summary>
		Large,

		/// <summary></summary>
		xLarge,

		/// <summary></summary>
		xxLarge
	}
}
